' Validation rules (VC17, VC18, VCXP01) each return a Boolean that is True when no inconsistency
' is found. Called without a container, they record the result with subGravaValidacaoResultado or
' its per-UG variant. Called with a container, they fill it with the offending data for export
' instead. They read shared state such as glfcdUnidadeGestora, glfinGrupoUnidadeGestora,
' glfMesRegra and glbExercicio, which must be set before any call. Helpers build export sections,
' remove matched retention movements, load or update rule records, and build the SQL for
' current-account element balances.
Imports Torravo.FM
Imports System.Windows.Forms
Imports Torravo.PL
Imports Torravo.REINF
Imports GARMETIX.Financeira.Aplicacao.RegrasValidacoesControle
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.RF
Imports SULibrary
Imports VBLibrary

Partial Public Class clsValidacoesConferencias


    ''' <summary>
    ''' Passes only if all four residual sub-checks pass. Each sub-check is assigned before the
    ''' results are combined, so all four always run even when an earlier one fails. The container
    ''' is passed ByRef to every sub-check, so each of them can add its own export data to it.
    ''' </summary>
    Public Function funValidate_VC17(Optional ByRef parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Try
            VB6Methods.DoEvents6()

            ' The shared flag glfUsaContaCorrente is refreshed on every VC17 run, before the
            ' sub-checks execute.
            glfUsaContaCorrente = UtilizaControleContaCorrente()

            Dim blnReturn As Boolean
            Dim lResultadoNPALiquidar As Boolean
            Dim lResultadoNPLiquidado As Boolean
            Dim lResultadoNPEmLiquidacao As Boolean
            Dim lResultadoRestosProcessadosAPagar As Boolean

            lResultadoNPALiquidar = funValidateRestosNPALiquidar(parContainer)
            lResultadoNPEmLiquidacao = funValidateRestosNPEmLiquidacao(parContainer)
            lResultadoNPLiquidado = funValidateRestosNPLiquidadosAPagar(parContainer)
            lResultadoRestosProcessadosAPagar = funValidateRestosProcessadosAPagar(parContainer)
            ' Example: if the results are True, True, False and True, the combined result is
            ' False.
            blnReturn = lResultadoNPALiquidar And lResultadoNPLiquidado And lResultadoNPEmLiquidacao _
                        And lResultadoRestosProcessadosAPagar

            ' The combined result is recorded only in recording mode, and only for the single UG
            ' in glfcdUnidadeGestora.
            If parContainer Is Nothing Then
                Call subGravaValidacaoResultado("VC17", blnReturn, glfcdUnidadeGestora, 0)
            End If

            funValidate_VC17 = blnReturn
        Catch ex As Exception
            ' After the message is shown, the function returns its default value, False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Passes when the adjustment object reports zero required adjustments for the current UG.
    ''' </summary>
    Public Function funValidate_VC18(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim blnReturn As Boolean
        Dim objParam As New clsAjusteMovtoCC
        ' SetInUG receives a parenthesised list. For example, UG 12 becomes "(12)".
        objParam.SetInUG = "(" & CStr(glfcdUnidadeGestora) & ")"
        ' Adjustments must be loaded here, before AjustesNecessarios is read on the next line.
        objParam.CarregaTodosAjustes()
        blnReturn = (0 = objParam.AjustesNecessarios)

        If parContainer Is Nothing Then
            Call subGravaValidacaoResultado("VC18", blnReturn, glfcdUnidadeGestora, 0)
        Else
            ' Apenas para exportar
            parContainer.LoadFromContainer(objParam.ExportaAjustesNecessarios(), "", True)
        End If

        funValidate_VC18 = blnReturn
    End Function

    ''' <summary>
    ''' Flags accounting accounts whose balance, up to the last day of the rule month, runs against
    ''' their nature. Nature 2 accounts are flagged when the balance is positive (debit); nature 1
    ''' accounts when it is negative (credit). The check passes when no account is flagged.
    ''' </summary>
    Public Function funValidate_VCXP01(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim blnReturn As Boolean
        Dim rcsValidacao As DAORecordset
        Dim strSQL As String = ""

        On Error GoTo lbError

        strSQL = "SELECT "
        ' Recording mode needs only the distinct UG codes and overwrites the initial "SELECT ".
        ' Export mode appends readable, labelled columns instead.
        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT cdUnidadeGestora"
        Else
            ' The UG code is left-padded to four digits. For example, 7 becomes "0007 - " followed
            ' by the description.
            strSQL &= "           RIGHT('0000' + CAST(cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
            strSQL &= "          , cdContaContabil as 'Conta Contábil' "
            strSQL &= "          , cdNivelContabil as 'Nível Contábil' "
            strSQL &= "          , dsConta as 'Descrição da Conta Contábil' "
            strSQL &= "          , CASE WHEN idNaturezaSaldo = 2 THEN 'Credor' ELSE 'Devedor' END as 'Natureza do Saldo' "
            ' The balance is shown unsigned, and the sign moves into D/C. For example, -150 is
            ' shown as 150 with 'C'.
            strSQL &= "          , ABS(Saldo) as Saldo "
            strSQL &= "          , CASE WHEN Saldo < 0 THEN 'C' ELSE 'D' END AS 'D/C' "
        End If
        strSQL &= "     FROM ( "
        strSQL &= "           SELECT DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        strSQL &= "               , DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        strSQL &= "               , DATAVIEW_CONTA_CONTABIL.dsConta "
        ' Saldo is debits minus credits, so a positive value means a debit balance.
        strSQL &= "               , (SUM (vlDebitoLiquido) - SUM (vlCreditoLiquido)) AS Saldo "
        strSQL &= "               , DATAVIEW_CONTA_CONTABIL.idNaturezaSaldo "
        strSQL &= "               , DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        strSQL &= "               , UNIDADEGESTORA.dsUnidadeGestora "
        strSQL &= "           FROM DATAVIEW_SALDO_CONTA_CONTABIL "
        strSQL &= "           INNER JOIN DATAVIEW_CONTA_CONTABIL ON DATAVIEW_CONTA_CONTABIL.cdContaContabil = DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        ' Which account filter applies depends on glbUFPrefeitura. For "SP" and "ES" it is
        ' idVariacaoSaldo = 0; otherwise it is idInversaoSaldo = 'N'. In both cases, only natures
        ' 1 and 2 are considered.
        If (glbUFPrefeitura = "SP" Or glbUFPrefeitura = "ES") Then
            strSQL &= "                                          AND DATAVIEW_CONTA_CONTABIL.idVariacaoSaldo = 0 "
        Else
            strSQL &= "                                          AND DATAVIEW_CONTA_CONTABIL.idInversaoSaldo = 'N' "
        End If
        strSQL &= "                                             AND DATAVIEW_CONTA_CONTABIL.idNaturezaSaldo IN (1,2) "
        strSQL &= "           INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        ' The cutoff is built from a day-first "01/month/year" string and moved to that month's
        ' last day. For example, glfMesRegra 3 gives the last day of March of glbExercicio.
        strSQL &= "           WHERE DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento <= " & funSQLAjustaData(fugRetornaUltimoDiaMes("01/" & CStr(glfMesRegra) & "/" & CStr(glbExercicio)))
        ' glfinGrupoUnidadeGestora is appended directly after IN, so it must already be a
        ' parenthesised list.
        strSQL &= "             AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSQL &= "           GROUP BY "
        strSQL &= "                   DATAVIEW_SALDO_CONTA_CONTABIL.cdunidadegestora "
        strSQL &= "                 , DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        strSQL &= "                 , DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        strSQL &= "                 , DATAVIEW_CONTA_CONTABIL.dsConta "
        strSQL &= "                 , DATAVIEW_CONTA_CONTABIL.idNaturezaSaldo "
        strSQL &= "                 , UNIDADEGESTORA.dsUnidadeGestora "
        strSQL &= "          ) SALDO_CONTA"
        ' Example: a nature 2 account with Saldo 200 is flagged, and so is a nature 1 account with
        ' Saldo -50. A zero balance is never flagged.
        strSQL &= "     WHERE (Saldo > 0 And idNaturezaSaldo = 2) OR (Saldo < 0 AND idNaturezaSaldo = 1)"

        ' Sorting is only needed for the export view.
        If Not parContainer Is Nothing Then
            strSQL &= " ORDER BY cdUnidadeGestora, cdContaContabil"
        End If

        ' If the recordset is not opened, execution falls through to lbError, and the function
        ' returns False after the message.
        If (Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.tpDynaset, SULibrary.glbPlataforma, rcsValidacao)) = 0 Then
            ' An empty result means no account is inconsistent, so EOF is the pass condition.
            blnReturn = rcsValidacao.EOF
            If parContainer Is Nothing Then
                ' The per-UG recorder receives both the UG group and the recordset of distinct UGs
                ' that failed.
                Call subGravaValidacaoResultadoUG("VCXP01", blnReturn, glfinGrupoUnidadeGestora, rcsValidacao)
            Else
                ' Apenas para exportar
                parContainer.LoadFromRecordset(rcsValidacao, True)
            End If
            funValidate_VCXP01 = blnReturn
            ' The recordset is closed only on this success path, before leaving.
            rcsValidacao.Close()
            Exit Function
        End If

lbError:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

    ''' <summary>
    ''' Sums the amounts still in liquidation, net of reversals, minus the amounts liquidated from
    ''' that stage. Only positive movements count, for the current UG, emission year glbExercicio,
    ''' and movement month up to glfMesRegra. COALESCE turns an empty result into 0.
    ''' </summary>
    Private Function funCalculaSaldoEmLiquidacao() As Decimal
        Dim rcsGeral As DAORecordset

        On Error GoTo lbError

        Dim strSQL As String

        strSQL = "SELECT COALESCE(SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) As EmLiquidacaoNaoLiquidado "

        ' The default 0 is set first, so a failed query also returns 0 after the warning.
        funCalculaSaldoEmLiquidacao = 0
        ' The month filter compares only MONTH(dtMovimento). The year is restricted through
        ' dtAnoEmissao instead.
        If (Not supCreateRecordset(strSQL & _
                              "  FROM DATAVIEW_SALDO_DESPESA D" & _
                              " WHERE D.vlMovimento > 0" & _
                              "   AND D.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")" & _
                              "   AND D.dtAnoEmissao = " & CStr(glbExercicio) & _
                              "   AND MONTH(D.dtMovimento) <= " & CStr(glfMesRegra), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.tpDynaset, SULibrary.glbPlataforma, rcsGeral)) = 0 Then
            funCalculaSaldoEmLiquidacao = CDec(rcsGeral("EmLiquidacaoNaoLiquidado").Value)
            rcsGeral.Close()
            Exit Function
        End If

lbError:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
    End Function

    ''' <summary>
    ''' Loads the rule parIdRegra through CarregarRegra with fixed arguments, sets one field by
    ''' name, and persists it with GravaRegra. It returns GravaRegra's result, or False when any
    ''' step raises, for example when parCampo is not a field of the rule.
    ''' </summary>
    Public Function AtualizaRegra(ByVal parIdRegra As String, _
                                  ByVal parCampo As String, _
                                  ByVal parValor As Object) As Boolean
        Dim contRegra As New SULibrary.clsContainer
        On Error GoTo lbError

        AtualizaRegra = False
        Dim objRegraEntity As New RegrasValidacoesDAO

        ' The container created at declaration is replaced by the one CarregarRegra returns.
        contRegra = CarregarRegra(parIdRegra, #12/30/1899#, True, 0)
        contRegra.FieldByName(parCampo).Value = parValor
        AtualizaRegra = objRegraEntity.GravaRegra(contRegra)

        ' Skips the error message on success. The error path still falls into lbSaida, so the
        ' cleanup runs in both cases.
        GoTo lbSaida
lbError:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
lbSaida:
        contRegra = Nothing
    End Function

    ''' <summary>
    ''' Appends one row to parContainerPrincipal with a title and a child container, then returns
    ''' that same object. The child is either parContainerFilho, or a new container filled by
    ''' running parSQL with CarregaSQL_Mvto. When parContainerFilho is given, parSQL is ignored.
    ''' </summary>
    Private Function PreencheContainerExportacao(ByVal parTitulo As String, _
                                                 ByVal parSQL As String, _
                                                 ByVal parContainerPrincipal As SULibrary.clsContainer, _
                                                 Optional ByVal parContainerFilho As SULibrary.clsContainer = Nothing) As SULibrary.clsContainer
        ' FieldIndex returns 0 when the field does not exist, so both fields are created only on
        ' the first call for a given container.
        If parContainerPrincipal.FieldIndex("Titulo") = 0 Then
            parContainerPrincipal.AddField("Titulo", SULibrary.enuContainerDataType.cnDataTypeChar)
            parContainerPrincipal.AddField("Container", SULibrary.enuContainerDataType.cnDataTypeObject)
        End If

        parContainerPrincipal.Insert()
        parContainerPrincipal.FieldByName("Titulo").AsString = parTitulo

        If parContainerFilho Is Nothing Then
            parContainerPrincipal.FieldByName("Container").AsObject = New SULibrary.clsContainer
            CarregaSQL_Mvto(parSQL, DirectCast(parContainerPrincipal.FieldByName("Container").AsObject, SULibrary.clsContainer), True)
        Else
            parContainerPrincipal.FieldByName("Container").AsObject = parContainerFilho
        End If

        ' Excluir se não retornar dados
        If parContainerPrincipal.FieldByName("Container").AsObject.Count = 0 Then
            parContainerPrincipal.Delete()
        End If

        PreencheContainerExportacao = parContainerPrincipal
    End Function

    ''' <summary>
    ''' Hides retention movements ('Retencao') that are matched by adjustment entries with
    ''' idFatoContabil 137, then rebuilds the container without its helper columns. There are three
    ''' cases. If the totals are equal, all retention and adjustment rows are filtered out. If the
    ''' adjustment total is positive but different, matching is done per commitment. Otherwise no
    ''' filter is applied.
    ''' </summary>
    Private Sub subRetiraMovimentosRetencaoAjustados(ByVal parMovimentos As SULibrary.clsContainer)
        Dim contRecordsetAux As New SULibrary.clsContainer
        Dim contRetencao As New SULibrary.clsContainer
        Dim indFld As Short
        Dim cmValorRetencao As Decimal
        Dim cmValorAjusteRetencao As Decimal
        Dim strNrEmpenho As String = ""
        Dim intUG As Short

        ' The position saved here is restored at the end by the final LoadIndex.
        parMovimentos.SaveIndex()
        parMovimentos.MoveFirst()

        ' Example: retention rows totalling 300 and adjustment rows totalling 300 are equal, so
        ' the bulk filter below applies.
        cmValorRetencao = parMovimentos.SumWhere("Valor", "Histórico = 'Retencao'")
        cmValorAjusteRetencao = parMovimentos.SumWhere("Valor", "idFatoContabil = " & CStr(137))

        If cmValorRetencao = cmValorAjusteRetencao Then
            parMovimentos.FilterApplyWhere("Histórico <> 'Retencao' AND idFatoContabil <> " & CStr(137))
        ElseIf cmValorAjusteRetencao > 0 Then
            ' The adjustment rows are copied into contRetencao so they can be searched while
            ' parMovimentos is iterated.
            contRetencao.LoadFromContainer(parMovimentos, "idFatoContabil = " & CStr(137), False)
            intUG = -1
            parMovimentos.MoveFirst()
            While Not parMovimentos.EOF
                If parMovimentos.FieldByName("Histórico").AsString = "Retencao" Then
                    intUG = CShort(parMovimentos.FieldByName("UG").AsInteger)
                    strNrEmpenho = parMovimentos.FieldByName("nrEmpenho").AsString
                    Dim intAno As Short = CShort(parMovimentos.FieldByName("dtAnoEmissao").AsInteger)
                    ' Saves the position because SumWhere and LocateWhere may move the cursor.
                    ' LoadIndex restores it before MoveNext.
                    parMovimentos.SaveIndex()
                    ' Example: retention rows of 100 and 50 for the same commitment, UG and year
                    ' sum to 150. If contRetencao holds an adjustment of exactly 150 in that UG,
                    ' the current row is marked Ajustado = -1.
                    cmValorRetencao = parMovimentos.SumWhere("Valor", "Histórico = 'Retencao' AND " & _
                                                              " nrEmpenho = '" & strNrEmpenho & "' AND " & _
                                                              " cdUnidadeGestora = " & CStr(intUG) & " AND " & _
                                                              " dtAnoEmissao = " & CStr(intAno))
                    ' The decimal is converted to a dot-decimal literal so that it parses in the
                    ' filter expression.
                    If contRetencao.LocateWhere("Valor = " & supConverteNumeroFormatoAmericano(CDbl(cmValorRetencao)) & " AND " & _
                                                "cdUnidadeGestora = " & CStr(intUG), True) Then
                        parMovimentos.FieldByName("Ajustado").AsInteger = -1
                    End If
                    parMovimentos.LoadIndex()
                End If
                parMovimentos.MoveNext()
            End While
            ' Keeps rows that are not adjustment entries and were not marked. This relies on
            ' Ajustado being 0 on unmarked rows.
            parMovimentos.FilterApplyWhere("idFatoContabil <> " & CStr(137) & _
                                           " AND Ajustado = 0 ")
        End If

        ' Remover os campos usados apenas no processamento
        For indFld = 1 To parMovimentos.FieldCount

            If parMovimentos.Field(indFld).Name <> "idFatoContabil" And _
                    parMovimentos.Field(indFld).Name <> "nrEmpenho" And _
                    parMovimentos.Field(indFld).Name <> "dtAnoEmissao" And _
                    parMovimentos.Field(indFld).Name <> "Ajustado" And _
                    parMovimentos.Field(indFld).Name <> "cdUnidadeGestora" Then
                contRecordsetAux.AddField(parMovimentos.Field(indFld).Name, parMovimentos.Field(indFld).DataType)
            End If
        Next

        ' Copies the rows into the reduced layout before the original fields are dropped.
        contRecordsetAux.LoadFromContainer(parMovimentos, "", False)

        ' Rows and fields are cleared and reloaded in place, so the caller's container object ends
        ' up with only the visible columns.
        parMovimentos.DeleteAll()
        parMovimentos.DeleteFields()
        parMovimentos.LoadFromContainer(contRecordsetAux, "", False)
        parMovimentos.LoadIndex()

        contRecordsetAux = Nothing
        contRetencao = Nothing

    End Sub

    ''' <summary>
    ''' Returns every version of the rule with this code from the PA database, with the newest
    ''' dtVigencia first. It returns Nothing if the recordset cannot be created, and an empty
    ''' container if the code has no rows.
    ''' </summary>
    Public Function GetRegrasByCodigo(ByVal parCdCodigo As Short) As SULibrary.clsContainer
        Dim rcsAux As DAORecordset
        Dim strSQL As String = ""

        GetRegrasByCodigo = Nothing
        Dim contResultado As New SULibrary.clsContainer

        strSQL = strSQL & "SELECT * "
        strSQL = strSQL & "  FROM PPARegrasValidacoes "
        strSQL = strSQL & " WHERE cdCodigo = " & CStr(parCdCodigo)
        strSQL = strSQL & " ORDER BY dtVigencia Desc"

        If (Not supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.tpDynaset, SULibrary.glbPlataforma, rcsAux)) = 0 Then
            contResultado.LoadFromRecordset(rcsAux, False)
            GetRegrasByCodigo = contResultado
        End If

    End Function

    ''' <summary>
    ''' Wraps fugUtilizaControleContaCorrente with fixed arguments, so all checks in this class use
    ''' the same variant.
    ''' </summary>
    Private Function UtilizaControleContaCorrente() As Boolean
        Return fugUtilizaControleContaCorrente(False, False, True)
    End Function

    ''' <summary>
    ''' Builds, but does not execute, SQL that totals the debit, credit and balance of
    ''' MovimentoCC_TCE. It groups by UG, account and current account, plus the element columns
    ''' configured for parCdContaCorrenteTCE. When parRetornaListaColunas is set, it also fills
    ''' parListaColunas, which must already have the fields nmCampoElemento, dsElementoComum and
    ''' idTipoCampo. That list gets eight fixed rows, then one row per configured element not
    ''' already present.
    ''' </summary>
    Private Function funRetornaConsultaElementosCC(ByVal parCdContaCorrenteTCE As Short,
                                                   ByVal parListaColunas As SULibrary.clsContainer,
                                                   ByVal parRetornaListaColunas As Boolean,
                                                   ByVal parCdUG As Short,
                                                   ByVal parFiltroContaContabil As String) As String
        Dim contElementos As New SULibrary.clsContainer
        Dim strCamposDetalhe As AutoStringBuilder = ""
        Dim strCamposGroupBy As AutoStringBuilder = ""
        Dim strSQL As String = ""
        Dim strSQLValores As AutoStringBuilder = ""

        ' PERSONALIZAÇÃO DAS CONSULTAS SQL.
        strSQL = "SELECT B.dsCampoElementoComum AS nmCampoElemento, B.dsElementoComum, B.idTipoCampo "

        strSQL = strSQL & "  FROM PPACC_TCE_Elementos A "
        strSQL = strSQL & "  JOIN PPAElementoComum B "
        strSQL = strSQL & "    ON B.idElementoComum = A.idElementoComum "
        strSQL = strSQL & "   AND B.idTipo = " & CStr(3)
        strSQL = strSQL & " WHERE A.cdContaCorrenteTCE = " & CStr(parCdContaCorrenteTCE)
        ' Only the configuration version with the latest dtAlteracao whose year does not exceed
        ' glbExercicio is used. Older versions are ignored.
        strSQL = strSQL & "   AND A.dtAlteracao = (SELECT MAX(CC.dtAlteracao)"
        strSQL = strSQL & "                          FROM PPACC_TCE CC"
        strSQL = strSQL & "                         WHERE CC.cdContaCorrenteTCE = A.cdContaCorrenteTCE"
        strSQL = strSQL & "                           AND YEAR(CC.dtAlteracao) <= " & CStr(glbExercicio) & ")"

        contElementos.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)

        If parRetornaListaColunas Then
            parListaColunas.Insert()
            parListaColunas.FieldByName("nmCampoElemento").AsString = "cdContaCorrenteTCE"
            parListaColunas.FieldByName("dsElementoComum").AsString = "CC"
            parListaColunas.FieldByName("idTipoCampo").AsInteger = 4

            parListaColunas.Insert()
            parListaColunas.FieldByName("nmCampoElemento").AsString = "cdUnidadeGestora"
            parListaColunas.FieldByName("dsElementoComum").AsString = "UG"
            parListaColunas.FieldByName("idTipoCampo").AsInteger = 4

            parListaColunas.Insert()
            parListaColunas.FieldByName("nmCampoElemento").AsString = "cdContaContabil"
            parListaColunas.FieldByName("dsElementoComum").AsString = "Conta Contábil"
            parListaColunas.FieldByName("idTipoCampo").AsInteger = 4

            parListaColunas.Insert()
            parListaColunas.FieldByName("nmCampoElemento").AsString = "cdNivelContabil"
            parListaColunas.FieldByName("dsElementoComum").AsString = "Nível Contábil"
            parListaColunas.FieldByName("idTipoCampo").AsInteger = 4

            parListaColunas.Insert()
            parListaColunas.FieldByName("nmCampoElemento").AsString = "dsConta"
            parListaColunas.FieldByName("dsElementoComum").AsString = "Descrição"
            parListaColunas.FieldByName("idTipoCampo").AsInteger = 5

            parListaColunas.Insert()
            parListaColunas.FieldByName("nmCampoElemento").AsString = "vlDebito"
            parListaColunas.FieldByName("dsElementoComum").AsString = "Débito"
            parListaColunas.FieldByName("idTipoCampo").AsInteger = 2

            parListaColunas.Insert()
            parListaColunas.FieldByName("nmCampoElemento").AsString = "vlCredito"
            parListaColunas.FieldByName("dsElementoComum").AsString = "Crédito"
            parListaColunas.FieldByName("idTipoCampo").AsInteger = 2

            parListaColunas.Insert()
            parListaColunas.FieldByName("nmCampoElemento").AsString = "vlSaldo"
            parListaColunas.FieldByName("dsElementoComum").AsString = "Saldo Atual"
            parListaColunas.FieldByName("idTipoCampo").AsInteger = 2
        End If

        ' Each element adds a leading comma to both lists. For example, elements X and Y give
        ' ",M.X,M.Y", which appends cleanly after the fixed columns.
        Do Until contElementos.EOF
            strCamposDetalhe = strCamposDetalhe & ","
            strCamposGroupBy = strCamposGroupBy & ","

            ' cdAplicacao goes through a function in the PPA database, named with glbPrefixoPPA.
            ' It is aliased back to cdAplicacao, so the column name still matches the list entry.
            If UCase(contElementos.FieldByName("nmCampoElemento").AsString) = "CDAPLICACAO" Then
                strCamposDetalhe = strCamposDetalhe & (glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(M.cdAplicacao) cdAplicacao")
                strCamposGroupBy = strCamposGroupBy & (glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(M.cdAplicacao)")
            Else
                strCamposDetalhe = strCamposDetalhe & ("M." & contElementos.FieldByName("nmCampoElemento").AsString)
                strCamposGroupBy = strCamposGroupBy & ("M." & contElementos.FieldByName("nmCampoElemento").AsString)
            End If

            If parRetornaListaColunas Then
                ' adiciona a lista de colunas
                If Not parListaColunas.Locate("nmCampoElemento", contElementos.FieldByName("nmCampoElemento").AsString) Then
                    parListaColunas.Insert()
                    parListaColunas.LoadRecordFromContainer(contElementos)
                End If
            End If
            contElementos.MoveNext()
        Loop

        ' Valores
        strSQLValores = strSQLValores & "  SELECT M.cdUnidadeGestora "
        strSQLValores = strSQLValores & "               ,M.cdContaContabil "
        strSQLValores = strSQLValores & "               ,M.cdContaCorrenteTCE "
        strSQLValores = strSQLValores & "               ,CC.idNaturezaSaldo "
        strSQLValores = strSQLValores & "               ,CC.cdNivelContabil "
        strSQLValores = strSQLValores & "               ,CC.dsConta "
        strSQLValores = strSQLValores & "               ,UG.dsUnidadeGestora "

        strSQLValores = strSQLValores & ("               " & strCamposDetalhe)
        ' Each movement's value is vlVencimento, or vlMovimento when vlVencimento is 0. Example:
        ' vlVencimento 0 and vlMovimento 80 with type 'D' add 80 to vlDebito and +80 to vlSaldo;
        ' with type 'C' they add 80 to vlCredito and -80 to vlSaldo.
        strSQLValores = strSQLValores & "    ,  SUM (COALESCE (CASE WHEN M.idTipoValor = 'D' THEN"
        strSQLValores = strSQLValores & "                      CASE WHEN vlVencimento = 0 THEN vlMovimento ELSE vlVencimento END"
        strSQLValores = strSQLValores & "                      ELSE 0 END, 0))                               AS vlDebito"
        strSQLValores = strSQLValores & "    ,  SUM (COALESCE (CASE WHEN M.idTipoValor = 'C' THEN"
        strSQLValores = strSQLValores & "                      CASE WHEN vlVencimento = 0 THEN vlMovimento ELSE vlVencimento END"
        strSQLValores = strSQLValores & "                      ELSE 0 END, 0))                               AS vlCredito"
        strSQLValores = strSQLValores & "               ,SUM(COALESCE(CASE WHEN M.idTipoValor = 'D' THEN "
        strSQLValores = strSQLValores & "                                    CASE WHEN vlVencimento = 0 THEN "
        strSQLValores = strSQLValores & "                                         vlMovimento "
        strSQLValores = strSQLValores & "                                    ELSE vlVencimento "
        strSQLValores = strSQLValores & "                                    END "
        strSQLValores = strSQLValores & "                             ELSE "
        strSQLValores = strSQLValores & "                                    CASE WHEN vlVencimento = 0 THEN "
        strSQLValores = strSQLValores & "                                         vlMovimento * -1 "
        strSQLValores = strSQLValores & "                                    ELSE vlVencimento * -1 "
        strSQLValores = strSQLValores & "                                    END "
        strSQLValores = strSQLValores & "                             END, "
        strSQLValores = strSQLValores & "                             0)) AS vlSaldo "

        strSQLValores = strSQLValores & "          FROM MovimentoCC_TCE M "
        strSQLValores = strSQLValores & "          JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC "
        strSQLValores = strSQLValores & "            ON CC.cdContaContabil = M.cdContaContabil "
        strSQLValores = strSQLValores & "          INNER JOIN UnidadeGestora UG ON UG.cdUnidadeGestora = M.cdUnidadeGestora"
        strSQLValores = strSQLValores & ("         WHERE M.cdContaCorrenteTCE = " & CStr(parCdContaCorrenteTCE))
        ' parFiltroContaContabil is inserted as-is inside IN (...), so it must already be a
        ' comma-separated list.
        If Not String.IsNullOrEmpty(parFiltroContaContabil) Then
            strSQLValores = strSQLValores & ("         AND M.cdContaContabil IN (" & parFiltroContaContabil & " ) ")
        End If

        ' When glfMesRegraInformado is 12 or 16, only movements with idBCTEFinanceiro 'N' are
        ' included.
        If glfMesRegraInformado = 12 OrElse glfMesRegraInformado = 16 Then
            strSQLValores = strSQLValores & (" AND M.idBCTEFinanceiro = " & funSQLAjustaString_SQLSemConversao("N"))
        End If

        ' The nature and variation filters apply only when no explicit account list is given.
        If String.IsNullOrEmpty(parFiltroContaContabil) Then
            If glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "ES" Then
                strSQLValores = strSQLValores & "        AND CC.idVariacaoSaldo = 0"
            Else
                strSQLValores = strSQLValores & "        AND CC.idInversaoSaldo = 'N'"
            End If
            strSQLValores = strSQLValores & ("           AND CC.idNaturezaSaldo IN (" & CStr(1) & ", " & CStr(2) & ")")
        End If

        ' A parCdUG below 9000 selects that single UG. A value of 9000 or more uses the
        ' glfinGrupoUnidadeGestora list.
        If parCdUG < 9000 Then
            strSQLValores = strSQLValores & ("        AND M.cdUnidadeGestora = " & CStr(parCdUG))
        Else
            strSQLValores = strSQLValores & ("        AND M.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora)
        End If
        ' From the exercise year in this test onward, movements are cut off at the last day of the
        ' rule month. The date is written as a month-first literal.
        If glbExercicio >= 2017 Then
            strSQLValores = strSQLValores & ("        AND M.dtMovimento <= '" & VB6Methods.Format6(fugRetornaUltimoDiaMes("01/" & CStr(glfMesRegra) & "/" & CStr(glbExercicio)), "mm/dd/yyyy", 0, 0) & "'")
        End If

        ' The GROUP BY repeats every non-aggregated column. strCamposGroupBy must stay in step
        ' with strCamposDetalhe, or the query becomes invalid.
        strSQLValores = strSQLValores & "      GROUP BY M.cdUnidadeGestora "
        strSQLValores = strSQLValores & "              ,M.cdContaContabil "
        strSQLValores = strSQLValores & "              ,M.cdContaCorrenteTCE "
        strSQLValores = strSQLValores & "              ,CC.idNaturezaSaldo "
        strSQLValores = strSQLValores & "              ,CC.cdNivelContabil "
        strSQLValores = strSQLValores & "              ,CC.dsConta "
        strSQLValores = strSQLValores & "              ,UG.dsUnidadeGestora "
        strSQLValores = strSQLValores & ("              " & strCamposGroupBy)

        ' The returned SQL has no ORDER BY, so callers must add one if they need a fixed order.
        funRetornaConsultaElementosCC = strSQLValores

    End Function

End Class
