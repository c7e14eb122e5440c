' Records a contract price adjustment (reajuste) and answers two questions about a contract's
' amendments, all keyed by fields read from cDados. GravaReajuste collects adjusted items from the
' amendment types passed in and numbers a new REAJUSTE row. It refuses if a conflicting
' ClassificacaoProposta entry already exists on the amendment date. Otherwise it inserts the
' REAJUSTE row, reads back its identity, and writes a new classification snapshot for every row of
' the latest earlier classification, handing each one to funRegravaClassificacoesPosteriores.
' funPossuiTermoAditivo and ValorTotalAditivos only query TERMOADITIVO for the same contract and
' management unit.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary

Imports [AS].Comum
Imports [AS].Comum.modASLIB


Partial Public Class clsContrato
    Implements Global.[AS].Comum.clsIConsulta

    ''' <summary>
    ''' Returns True when there is nothing to adjust or when all inserts succeed. It returns False
    ''' with a reason in parRetorno when a conflicting classification exists or a database step
    ''' fails. parTiposAditivos must hold one row per amendment type, each with an "Itens" container
    ''' holding the per-item values (NR_LOTE, NR_ITEM, CD_MATERIAL, VL_UNITARIO,
    ''' VL_UNITARIO_ANTERIOR, VL_INDICE, VL_TOTAL_ITEM, VL_TOTAL_ITEM_ANTERIOR).
    ''' </summary>
    Public Function GravaReajuste(ByVal parnrTermoAditivo As Integer, parDtTermoAditivo As Date, parDsMotivo As String, ByVal parTiposAditivos As clsContainer, ByRef parRetorno As String) As Boolean
        '-----------------------------------------------------------------------
        ' PROCEDIMENTO: GravaReajuste
        ' RETORNO:      Boolean
        '-----------------------------------------------------------------------
        Dim Sql As String = ""
        Dim rs As DAORecordset
        Dim iUltimoTermoAditivo As Integer
        Dim iIdReajuste As Integer
        Dim rsRes As DAORecordset

        Dim cValoresItens As New clsContainer
        Dim ValorItem As Decimal
        Dim bMudouSinal As Boolean
        Dim cReajustesNaoGravados As New clsContainer
        Dim iTipoRedimensionamentoContrato As Integer

        bMudouSinal = False

        On Error GoTo TrataErro

        ' Every early Exit Function and the error handler rely on this default, so they report
        ' failure.
        GravaReajuste = False

        parTiposAditivos.MoveFirst()
        Do While Not parTiposAditivos.EOF

            ' Only amendment type 4 combined with operation 1, 2, 3, 4 or 11 contributes items.
            ' The items of every matching row are gathered into the one cValoresItens container,
            ' so several adjustment operations are averaged together below.
            If parTiposAditivos.FieldByName("cdTipoAditivo").AsInteger = 4 And _
                        (parTiposAditivos.FieldByName("cdTipoOperacao").AsInteger = 3 Or parTiposAditivos.FieldByName("cdTipoOperacao").AsInteger = 2 Or
                        parTiposAditivos.FieldByName("cdTipoOperacao").AsInteger = 4 Or parTiposAditivos.FieldByName("cdTipoOperacao").AsInteger = 1 Or parTiposAditivos.FieldByName("cdTipoOperacao").AsInteger = 11) Then

                cValoresItens.LoadFromContainer(CContainer(parTiposAditivos.FieldByName("Itens").AsObject), "", True)

                If parTiposAditivos.FieldByName("cdTipoOperacao").AsInteger = 4 Then
                    ' The resize type is taken only from an operation 4 row. If none matches, it
                    ' stays 0 and 0 is written to cdTipoRedimensionamentoContrato. With several
                    ' operation 4 rows, the last one wins.
                    iTipoRedimensionamentoContrato = CContainer(parTiposAditivos.FieldByName("Itens").AsObject).FieldByName("cdTipoRedimensionamentoContrato").AsInteger
                End If


            End If

            parTiposAditivos.MoveNext()
        Loop

        'Se não há reajuste, sai da rotina.
        If cValoresItens.Count = 0 Then
            Return True
        End If

        ' Declares the structure of a container that is never filled in this method.
        cReajustesNaoGravados.AddField("NR_LOTE", enuContainerDataType._Integer)
        cReajustesNaoGravados.AddField("NR_ITEM", enuContainerDataType._Integer)

        Dim iEtapa As Integer = 0

        If iEtapa = 0 Then

            ' The next authorization number restarts per authorization year and management unit:
            ' the highest existing number plus one. If the year has 7 as its maximum, the new one
            ' is 8. With no rows, COALESCE gives 0, so the first is 1.
            Sql = "SELECT COALESCE(MAX(CAST(nrAutorizacao AS INTEGER)),0) nrAutorizacao "
            Sql = Sql & " FROM REAJUSTE "
            Sql = Sql & " WHERE dtAnoAutorizacao = " & Year(parDtTermoAditivo)
            Sql = Sql & "   AND cdUnidadeGestora = " & UnidadeGestora

            If Not supCreateRecordset(Sql, False, glbDatabase, glbDataBaseODBC, TipoRecordset._Dynaset, glbPlataforma, rs) Then GoTo TrataErro

            iUltimoTermoAditivo = rs("nrAutorizacao").Value + 1

        End If

        'os valores sempre estarão positivos. Se houver alteração do sinal
        'de uma operação para outra posteriormente o valor será alterado.
        'Quando mudar para valor negativo o sistema considerará que o valor é positivo e gravará
        'positivo e a operação será tipificada como negativa e posteriormente, antes de inserir
        'o reajuste no registro, será exibida para o usuário a possibilidade da alteração do sinal.
        ValorItem = (cValoresItens.SumWhere("VL_INDICE", "1=1") / cValoresItens.Count)

        'Se o valor negativo for maior que o valor positivo, é marcado para mudar o sinal
        'verificando então o valor total já que não há como multiplicar o valor anterior com o índice para contratação indireta.
        bMudouSinal = cValoresItens.SumWhere("VL_TOTAL_ITEM_ANTERIOR", "1=1") > cValoresItens.SumWhere("VL_TOTAL_ITEM", "1=1")

        ' Assigning Nothing empties the string; concatenating onto Nothing in VB yields ordinary
        ' text.
        Sql = Nothing

        ' Looks for any classification already recorded on exactly the amendment date for this
        ' process and supplier. The LEFT JOIN exposes the contract of a previous adjustment, with
        ' 0 when the row has no REAJUSTE.
        Sql = Sql & "  SELECT Ordem"
        Sql = Sql & " , tpRegistro"
        Sql = Sql & " , dtClassificacao "
        Sql = Sql & " , ID_FORMA"
        Sql = Sql & " , COALESCE(R.dtAnoInstrumentoContratual,0) as dtAnoInstrumentoContratual"
        Sql = Sql & " , COALESCE(R.nrInstrumentoContratual,0) as nrInstrumentoContratual"
        Sql = Sql & " FROM ClassificacaoProposta CP"
        Sql = Sql & " LEFT JOIN REAJUSTE R"
        Sql = Sql & "   ON R.PKID = CP.FK_REAJUSTE"
        Sql = Sql & " WHERE dtAnoProcesso = " & cDados.FieldByName("dtAnoProcesso").AsInteger
        Sql = Sql & "   AND cdTipoProcesso = " & cDados.FieldByName("cdTipoProcesso").AsInteger
        Sql = Sql & "   AND nrProcesso = " & cDados.FieldByName("nrProcesso").AsInteger
        Sql = Sql & "   AND cdFornecedor = " & cDados.FieldByName("cdFornecedor").AsInteger
        Sql = Sql & "   AND dtClassificacao = " & supRetornaDataSQL(parDtTermoAditivo)

        If Not supCreateRecordset(Sql, False, glbDatabase, glbDataBaseODBC, TipoRecordset._Dynaset, glbPlataforma, rs) Then GoTo TrataErro

        ' Only the first returned row is checked. The adjustment is blocked by a type C row or an
        ' Ordem 1 row, by an R row for the same contract, or by an M row. An R row for a different
        ' contract lets the adjustment proceed.
        If Not rs.EOF Then
            If rs("tpRegistro").Value = "C" Or rs("Ordem").Value = 1 Then
                parRetorno = "Reajuste não permitido." & vbCrLf & "Existe uma Classificação para este processo na data " & VB6Methods.Format6(rs("dtClassificacao").Value, "dd/mm/yyyy", 0, 0) & "."
                rs.Close()
                Exit Function
            ElseIf rs("tpRegistro").Value = "R" And rs("dtAnoInstrumentoContratual").Value = cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger And rs("nrInstrumentoContratual").Value = cDados.FieldByName("nrInstrumentoContratual").AsInteger Then
                parRetorno = "Reajuste não permitido." & vbCrLf & "Existe um Reajuste de Contrato para este processo para o mesmo contrato e fornecedor na data " & VB6Methods.Format6(rs("dtClassificacao").Value, "dd/mm/yyyy", 0, 0) & "."
                rs.Close()
                Exit Function
            ElseIf rs("tpRegistro").Value = "M" Then
                parRetorno = "Reajuste não permitido." & vbCrLf & "Existe uma Manutenção de Registro de Preços para este processo na data " & VB6Methods.Format6(rs("dtClassificacao").Value, "dd/mm/yyyy", 0, 0) & "."
                rs.Close()
                Exit Function
            End If
            Dim iFormaAtualizacao As Short = If(IsNull(rs("ID_FORMA").Value), -1, rs("ID_FORMA").Value)
        End If
        rs.Close()


        ' The index written is the ValorItem average computed above, negated when bMudouSinal is
        ' set. For example, indices 5 and 3 give (5+3)/2 = 4. If the previous totals sum to 1000
        ' and the new totals to 900, the stored Indice is -4.
        Sql = "INSERT INTO REAJUSTE ( "
        Sql = Sql & "   nrAutorizacao "
        Sql = Sql & " , dtAnoInstrumentoContratual "
        Sql = Sql & " , nrInstrumentoContratual "
        Sql = Sql & " , tpInstrumentoContratual "
        Sql = Sql & " , Indice "
        Sql = Sql & " , dtExpedicao "
        Sql = Sql & " , dsMotivo "
        Sql = Sql & " , nrTermoAditivo "
        Sql = Sql & " , cdTipoRedimensionamentoContrato "
        Sql = Sql & " , dtAnoAutorizacao "
        Sql = Sql & " , idOrigemCadastro "
        Sql = Sql & " , cdUnidadeGestora "
        Sql = Sql & " ) VALUES ( "
        Sql = Sql & """" & supDuplicaAspas(iUltimoTermoAditivo) & """"
        Sql = Sql & ", " & ano
        Sql = Sql & ", " & Numero
        Sql = Sql & ", " & 1

        If bMudouSinal Then
            Sql = Sql & ", " & supConverteNumeroFormatoAmericano(ValorItem * -1)
        Else
            Sql = Sql & ", " & supConverteNumeroFormatoAmericano(ValorItem)
        End If

        ' Dates are embedded as #mm/dd/yyyy# literals, independent of the regional date format
        ' used to build the string.
        Sql = Sql & ", #" & VB6Methods.Format6(parDtTermoAditivo, "mm/dd/yyyy", 0, 0) & "#"
        ' An empty reason is replaced by a single space before quoting, so dsMotivo never receives
        ' an empty string.
        Sql = Sql & ", """ & supDuplicaAspas(If(parDsMotivo = "", " ", parDsMotivo)) & """"
        Sql = Sql & ", " & Val(parnrTermoAditivo)
        Sql = Sql & ", " & iTipoRedimensionamentoContrato
        Sql = Sql & ", " & Year(parDtTermoAditivo)
        Sql = Sql & ", 'T'"
        Sql = Sql & ", " & UnidadeGestora
        Sql = Sql & ")"

        ' The INSERT runs as a stored (non-returning) command. The identity read next depends on
        ' this being the most recent insert on the same connection.
        If Not supCreateRecordset(Sql, False, glbDatabase, glbDataBaseODBC, TipoRecordset._Stored, glbPlataforma) Then GoTo TrataErro

        If iIdReajuste = 0 Then
            ' iIdReajuste is still 0 here, so the new REAJUSTE key is always read back. It becomes
            ' FK_REAJUSTE on every classification row inserted below; if the identity is null,
            ' those rows get 0.
            Sql = " SELECT @@IDENTITY PKID "
            If Not supCreateRecordset(Sql, False, glbDatabase, glbDataBaseODBC, TipoRecordset._Dynaset, glbPlataforma, rs) Then GoTo TrataErro

            If Not IsNull(rs("PKID").Value) Then
                iIdReajuste = rs("PKID").Value
            End If

        End If

        ' All classification rows inserted for this adjustment share this single Ordem value,
        ' forming one new snapshot of the process.
        Dim iOrdemProcesso As Integer = funProcuraOrdemRegistro(cDados.FieldByName("dtAnoProcesso").AsInteger, cDados.FieldByName("nrProcesso").AsInteger, cDados.FieldByName("cdtipoProcesso").AsInteger, 0)


        Sql = Nothing
        ' Selects every row, for all suppliers, of the most recent classification snapshot dated
        ' on or before the amendment. Ties on date are broken by the highest Ordem. The new
        ' snapshot starts as a copy of that one.
        Sql = Sql & " SELECT cdFornecedor, Lote, nrItem, cdMaterial, vlCotacaoProposta, nrClassificacao, ID_FORMA, FK_PROCESSO_LICITATORIO"
        Sql = Sql & " FROM CLASSIFICACAOPROPOSTA CP"
        Sql = Sql & " WHERE dtAnoProcesso = " & cDados.FieldByName("dtAnoProcesso").AsInteger
        Sql = Sql & "   AND cdTipoProcesso = " & cDados.FieldByName("cdTipoProcesso").AsInteger
        Sql = Sql & "   AND nrProcesso = " & cDados.FieldByName("nrProcesso").AsInteger

        Sql = Sql & "   AND Ordem = (SELECT TOP 1 ORDEM FROM CLASSIFICACAOPROPOSTA"
        Sql = Sql & "                WHERE dtAnoProcesso = CP.dtAnoProcesso"
        Sql = Sql & "                  AND cdTipoProcesso = CP.cdTipoProcesso"
        Sql = Sql & "                  AND nrProcesso = CP.nrProcesso"
        Sql = Sql & "                  AND dtClassificacao <= " & supRetornaDataSQL(parDtTermoAditivo)
        Sql = Sql & "                  ORDER BY dtClassificacao DESC, ORDEM DESC)"

        ' A failure here leaves the method with False, but parRetorno is not filled, unlike the
        ' other failure paths.
        If Not supCreateRecordset(Sql, False, glbDatabase, glbDataBaseODBC, TipoRecordset._Dynaset, glbPlataforma, rsRes) Then Exit Function

        Do While Not rsRes.EOF

            Dim bGravouCorretamente As Boolean = False

            ' Scans the adjusted items for one matching this row's lot and item. A match counts
            ' only when the row belongs to the contract's own supplier, so other suppliers' rows
            ' always fall through to the copy branch.
            cValoresItens.MoveFirst()
            Do While Not cValoresItens.EOF

                If cValoresItens.FieldByName("NR_LOTE").AsInteger = rsRes("Lote").Value And cValoresItens.FieldByName("NR_ITEM").AsInteger = rsRes("nrItem").Value And cDados.FieldByName("cdFornecedor").AsInteger = rsRes("cdFornecedor").Value Then

                    Sql = "INSERT INTO ClassificacaoProposta ("
                    Sql = Sql & "   Ordem "
                    Sql = Sql & " , dtAnoProcesso "
                    Sql = Sql & " , cdTipoProcesso "
                    Sql = Sql & " , nrProcesso "
                    Sql = Sql & " , Lote "
                    Sql = Sql & " , nrItem "
                    Sql = Sql & " , cdMaterial "
                    Sql = Sql & " , cdFornecedor "
                    Sql = Sql & " , vlCotacaoProposta "
                    Sql = Sql & " , vlCotacaoAnterior "
                    Sql = Sql & " , nrClassificacao "
                    Sql = Sql & " , dtClassificacao "
                    Sql = Sql & " , tpRegistro "
                    Sql = Sql & " , idHistorico"
                    Sql = Sql & " , ID_FORMA"
                    Sql = Sql & " , FK_REAJUSTE"
                    Sql = Sql & " , FK_PROCESSO_LICITATORIO"
                    Sql = Sql & " ) VALUES ( "

                    Sql = Sql & iOrdemProcesso
                    Sql = Sql & " , " & cDados.FieldByName("dtAnoProcesso").AsInteger
                    Sql = Sql & " , " & cDados.FieldByName("cdTipoProcesso").AsInteger
                    Sql = Sql & " , " & cDados.FieldByName("nrProcesso").AsInteger
                    Sql = Sql & " , " & cValoresItens.FieldByName("NR_LOTE").AsInteger
                    Sql = Sql & " , " & cValoresItens.FieldByName("NR_ITEM").AsInteger
                    Sql = Sql & " , " & cValoresItens.FieldByName("CD_MATERIAL").AsInteger
                    Sql = Sql & " , " & cDados.FieldByName("cdFornecedor").AsInteger
                    ' The adjusted row stores the new unit price as the proposal value and the
                    ' prior unit price as vlCotacaoAnterior. Both are rounded to four decimals and
                    ' written with a dot separator.
                    Sql = Sql & " , " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(cValoresItens.FieldByName("VL_UNITARIO").AsCurrency, "0.0000", 0, 0))
                    Sql = Sql & " , " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(cValoresItens.FieldByName("VL_UNITARIO_ANTERIOR").AsCurrency, "0.0000", 0, 0))
                    Sql = Sql & " , " & 1
                    Sql = Sql & " , #" & VB6Methods.Format6(parDtTermoAditivo, "mm/dd/yyyy", 0, 0) & "#"
                    Sql = Sql & " , 'R'"
                    Sql = Sql & " , 0" 'Não gravar a referência do CONTRATO neste momento, pois isto é feito mais a seguir pela função funRegravaClassificacoesPosteriores.
                    Sql = Sql & " , " & rsRes("ID_FORMA").Value
                    Sql = Sql & " , " & iIdReajuste
                    Sql = Sql & " , " & rsRes("FK_PROCESSO_LICITATORIO").Value
                    Sql = Sql & " ) "

                    If Not supCreateRecordset(Sql, False, glbDatabase, glbDataBaseODBC, TipoRecordset._Stored, glbPlataforma) Then GoTo TrataErro

                    If Not funRegravaClassificacoesPosteriores(cDados.FieldByName("dtAnoProcesso").AsInteger, cDados.FieldByName("nrProcesso").AsInteger, cDados.FieldByName("cdFornecedor").AsInteger, cValoresItens.FieldByName("NR_LOTE").AsInteger, cValoresItens.FieldByName("NR_ITEM").AsInteger, parDtTermoAditivo, cValoresItens.FieldByName("VL_UNITARIO").AsCurrency, "R") Then GoTo TrataErro

                    ' The flag stops the unchanged-copy insert below from adding a second row for
                    ' the same lot and item.
                    bGravouCorretamente = True

                    Exit Do

                End If

                cValoresItens.MoveNext()
            Loop

            'Se não gravou o reajuste do registro de classificação no CONTRATO, deve-se inserir uma nova
            'linha para registrar este reajuste no CONTRATO
            If Not bGravouCorretamente Then
                ' Rows without a matching adjusted item are carried into the new snapshot
                ' unchanged. The current quotation is stored as both the proposal and the previous
                ' value, so their difference is zero. The rows are still linked to this REAJUSTE.
                Sql = "INSERT INTO ClassificacaoProposta ("
                Sql = Sql & "   Ordem "
                Sql = Sql & " , dtAnoProcesso "
                Sql = Sql & " , cdTipoProcesso "
                Sql = Sql & " , nrProcesso "
                Sql = Sql & " , Lote "
                Sql = Sql & " , nrItem "
                Sql = Sql & " , cdMaterial "
                Sql = Sql & " , cdFornecedor "
                Sql = Sql & " , vlCotacaoProposta "
                Sql = Sql & " , vlCotacaoAnterior "
                Sql = Sql & " , nrClassificacao "
                Sql = Sql & " , dtClassificacao "
                Sql = Sql & " , tpRegistro "
                Sql = Sql & " , idHistorico"
                Sql = Sql & " , ID_FORMA"
                Sql = Sql & " , FK_REAJUSTE"
                Sql = Sql & " , FK_PROCESSO_LICITATORIO"
                Sql = Sql & " ) VALUES ( "
                Sql = Sql & iOrdemProcesso
                Sql = Sql & " , " & cDados.FieldByName("dtAnoProcesso").AsInteger
                Sql = Sql & " , " & cDados.FieldByName("cdTipoProcesso").AsInteger
                Sql = Sql & " , " & cDados.FieldByName("nrProcesso").AsInteger
                Sql = Sql & " , " & rsRes("Lote").Value
                Sql = Sql & " , " & rsRes("nrItem").Value
                Sql = Sql & " , " & rsRes("cdMaterial").Value
                Sql = Sql & " , " & rsRes("cdFornecedor").Value
                Sql = Sql & " , " & supConverteNumeroFormatoAmericano(rsRes("vlCotacaoProposta").Value)
                Sql = Sql & " , " & supConverteNumeroFormatoAmericano(rsRes("vlCotacaoProposta").Value)
                Sql = Sql & " , " & rsRes("nrClassificacao").Value
                Sql = Sql & " , " & supRetornaDataSQL(parDtTermoAditivo)
                Sql = Sql & " , 'R'"
                Sql = Sql & " , 0"
                Sql = Sql & " , " & rsRes("ID_FORMA").Value
                Sql = Sql & " , " & iIdReajuste
                Sql = Sql & " , " & rsRes("FK_PROCESSO_LICITATORIO").Value
                Sql = Sql & " ) "

                If Not supCreateRecordset(Sql, False, glbDatabase, glbDataBaseODBC, TipoRecordset._Stored, glbPlataforma) Then GoTo TrataErro

                ' Later classifications are also rewritten for unchanged rows, using the unchanged
                ' value, so they stay consistent with the new snapshot.
                If Not funRegravaClassificacoesPosteriores(cDados.FieldByName("dtAnoProcesso").AsInteger, cDados.FieldByName("nrProcesso").AsInteger, rsRes("cdFornecedor").Value, rsRes("Lote").Value, rsRes("nrItem").Value, parDtTermoAditivo, rsRes("vlCotacaoProposta").Value, "R") Then GoTo TrataErro

            End If

            rsRes.MoveNext()
        Loop
        rsRes.Close()

        Return True

TrataErro:
        ' Reached by GoTo from failed database calls and by any runtime error through On Error.
        ' The return value is still False from the default set at the start.
        parRetorno = supRetornaErroTraduzido(Err(), True)
        Exit Function

    End Function


    ''' <summary>
    ''' Reports whether the current contract has any amendment in its management unit. When
    ''' parMostraMensagem is True, it also warns the user, naming the earliest one, since the query
    ''' orders by date ascending and keeps the first row.
    ''' </summary>
    Public Function funPossuiTermoAditivo(Optional ByVal parMostraMensagem As Boolean = False) As Boolean

        Dim sql As String = "SELECT TOP 1 dtTermoAditivo, NrTermoAditivo, dtAnoInstrumentoContratual "
        Dim rs As DAORecordset

        funPossuiTermoAditivo = False

        ' Not applied to a Boolean result and compared with 0 enters the block only when the
        ' recordset was created. A failed query therefore leaves the result False with no message.
        If (Not supCreateRecordset(
            sql & _
            " FROM TERMOADITIVO " & _
            " WHERE TERMOADITIVO.dtAnoInstrumentoContratual = " & cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger & _
            "   AND TERMOADITIVO.nrInstrumentoContratual = " & cDados.FieldByName("nrInstrumentoContratual").AsInteger & _
            "   AND TERMOADITIVO.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
            " ORDER BY dtTermoAditivo" _
        , False, glbDatabase, glbDataBaseODBC, TipoRecordset._Dynaset, glbPlataforma, rs)) = 0 Then

            If Not rs.EOF Then
                funPossuiTermoAditivo = True
                If parMostraMensagem Then
                    supSMsgBox("Não é possível realizar a gravação. Existe o Termo Aditivo número " & rs("NrTermoAditivo").Value & "/" & rs("dtAnoInstrumentoContratual").Value & " registrado na data de " & rs("dtTermoAditivo").Value & ".", vbExclamation + vbOKOnly)
                End If
            End If

            rs.Close()

        End If

    End Function

    ''' <summary>
    ''' Sums vlTermo over all amendments of the current contract in its management unit. COALESCE
    ''' makes a contract with no amendments return 0 instead of null. A failed query also returns 0,
    ''' from the default set before it.
    ''' </summary>
    Public Function ValorTotalAditivos() As Decimal

        Dim sql As String = "SELECT COALESCE(SUM(vlTermo),0) as TOTAL "
        Dim rs As DAORecordset

        ValorTotalAditivos = 0

        If (Not supCreateRecordset(
            sql & _
            " FROM TERMOADITIVO " & _
            " WHERE dtAnoInstrumentoContratual = " & cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger & _
            "   AND nrInstrumentoContratual = " & cDados.FieldByName("nrInstrumentoContratual").AsInteger & _
            "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger _
        , False, glbDatabase, glbDataBaseODBC, TipoRecordset._Dynaset, glbPlataforma, rs)) = 0 Then

            If Not rs.EOF Then
                ' The column is read as "total" although the alias is TOTAL; this relies on field
                ' lookup by name ignoring case.
                ValorTotalAditivos = rs("total").Value
            End If

            rs.Close()

        End If

    End Function

End Class
