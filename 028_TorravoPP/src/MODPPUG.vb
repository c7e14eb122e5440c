' Answers questions about the managing unit (UG) of patrimony items and locations, and checks user
' permissions, plate numbers and asset codes against those units. Each routine builds SQL text,
' runs it through supCreateRecordset (or a sibling helper) on the shared
' glbDatabase/glbDataBaseODBC handles, and usually reads only the first row. Most location lookups
' take the UnidadeGestoraXLocalizacao row whose dtvigencia equals the location's newest
' Localizacao vigência not after today. Item searches span ITEM, ITEMCOMODATO and ITEMALUGADO.
' Plate and asset-code checks first read PARAMETROSUGPLACA or PARAMETROSUGCODIGOBEM to decide
' whether a UG is searched alone or as part of a shared group. Many routines overwrite the global
' glbSql, and errors are mostly shown through supSMsgBox rather than rethrown.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports [AS].Comum
Imports [AS].Comum.modXLIB

''' <summary>
''' The module declares no fields of its own; the only state it touches is the global glbSql,
''' glbCdUsuario, glbMtzIntegracaoPPCP and the database handles passed to every query helper.
''' </summary>
Public Module MODPPUG

    ''' <summary>
    ''' Retona a Codigo da Unidade Gestora através do código de um item
    ''' </summary>
    Function FunRetornaUGdoItem(parCdItem As Integer) As Short
        Dim s_Msg As String
        Dim Rst As DAORecordset
        Dim sdcUG As Short

        ' -1 is the not-found result; it stays -1 when none of the three item tables links the
        ' item to a location, or when the first query helper call returns False.
        sdcUG = -1

        Try
            ' The tables are tried in a fixed order, ITEM, then ITEMCOMODATO, then ITEMALUGADO,
            ' and the search stops at the first table with a match. The UG is read straight from
            ' Localizacao.cdUnidadeGestora with no vigência filter, so when several Localizacao
            ' rows share the reduced code, the first row returned decides. parCdItem is an
            ' Integer, so it is concatenated without quoting.
            s_Msg = " SELECT Localizacao.cdUnidadeGestora " & _
                    " FROM LOCALIZACAO Localizacao, ITEM ITEM " & _
                    " WHERE " & _
                    " Localizacao.cdLocalReduzido = item.cdLocalizacao and " & _
                    " Item.cdItem = " & parCdItem

            If supCreateRecordset(s_Msg, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then
                If Not Rst.EOF Then
                    sdcUG = Rst("CdUnidadeGestora").Value
                    Rst.Close()
                Else
                    ' Reached only when ITEM returned no row; the same join is repeated against
                    ' ITEMCOMODATO with the same item code.
                    s_Msg = " SELECT Localizacao.cdUnidadeGestora " & _
                            " FROM LOCALIZACAO Localizacao, ITEMCOMODATO ITEM " & _
                            " WHERE " & _
                            " Localizacao.cdLocalReduzido = item.cdLocalizacao and " & _
                            " Item.cdItem = " & parCdItem
                    If supCreateRecordset(s_Msg, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then
                        If Not Rst.EOF Then
                            sdcUG = Rst("CdUnidadeGestora").Value
                            Rst.Close()
                        Else
                            ' Last attempt, reached only when both ITEM and ITEMCOMODATO had no
                            ' row for the item.
                            s_Msg = " SELECT Localizacao.cdUnidadeGestora " & _
                                    " FROM LOCALIZACAO Localizacao, ITEMALUGADO ITEM " & _
                                    " WHERE " & _
                                    " Localizacao.cdLocalReduzido = item.cdLocalizacao and " & _
                                    " Item.cdItem = " & parCdItem
                            If supCreateRecordset(s_Msg, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then
                                If Not Rst.EOF Then
                                    sdcUG = Rst("CdUnidadeGestora").Value
                                    Rst.Close()
                                Else
                                    sdcUG = -1
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch excAux As Exception
            ' An exception is reported as a critical message and not rethrown, so the caller still
            ' receives the current sdcUG: -1, or a value already read before the failure.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            ' Rst is reused for all three queries, so this Finally releases whichever recordset
            ' was opened last, including one left open when the query returned no rows.
            If Not Rst Is Nothing Then
                Rst.Close()
            End If
        End Try

        ' The result is a Short, so the UG code read from the database must fit in that range.
        FunRetornaUGdoItem = sdcUG
    End Function

    ''' <summary>
    ''' Returns True when the location holds at least one item in ITEM or ITEMCOMODATO, with stItem
    ''' other than 'B', whose classification maps to an accounting account owned by a UG below 9990
    ''' and different from parcdUnidadeGestora. It returns False otherwise and after an error,
    ''' because False is set before any query runs. There is no As clause, so the result is an
    ''' Object holding a Boolean.
    ''' </summary>
    Function FunVerificaItensLocalOutraUG(parCdLocalReduzido As Integer, parcdUnidadeGestora As Integer)
        On Error GoTo Error_Handler

        Dim s_Msg As String
        Dim Rst As DAORecordset

        FunVerificaItensLocalOutraUG = False

        ' #TABELAITEM# is a placeholder that is replaced further down, so one query text can be
        ' run against two item tables.
        s_Msg = "SELECT DISTINCT ContaContabil.cdUnidadeGestora "
        s_Msg = s_Msg & "FROM Localizacao "
        s_Msg = s_Msg & "INNER JOIN #TABELAITEM# AS ITEM "
        s_Msg = s_Msg & "        ON Item.cdLocalizacao = LOCALIZACAO.cdLocalReduzido "
        s_Msg = s_Msg & "INNER JOIN CLASSIFICACAO "
        s_Msg = s_Msg & "        ON item.cdClassificacao = CLASSIFICACAO.cdClasseReduzido "
        s_Msg = s_Msg & "INNER JOIN ClassificacaoXContaContabil "
        s_Msg = s_Msg & "        ON ClassificacaoXContaContabil.CdClasseReduzido = CLASSIFICACAO.cdClasseReduzido "
        s_Msg = s_Msg & "INNER JOIN ContaContabil "
        s_Msg = s_Msg & "        ON ContaContabil.CdContaContabil = ClassificacaoXContaContabil.CdContaContabil "
        ' Accounts are joined on the exercise year recorded in the classification mapping, and no
        ' specific year is selected, so a mismatching account in any year is enough to return
        ' True.
        s_Msg = s_Msg & "       AND ContaContabil.AnoExercicio = ClassificacaoXContaContabil.AnoExercicioContabil "
        s_Msg = s_Msg & "WHERE Localizacao.cdLocalReduzido = " & parCdLocalReduzido
        s_Msg = s_Msg & "  AND ( ContaContabil.cdUnidadeGestora < 9990 AND "
        s_Msg = s_Msg & "        ContaContabil.cdUnidadeGestora <> " & parcdUnidadeGestora & _
                        "      ) "
        s_Msg = s_Msg & " AND ITEM.STITEM <> 'B' "

        ' UNION merges the ITEM and ITEMCOMODATO results and removes duplicate UG codes; only the
        ' presence of at least one row matters to the result.
        glbSql = Replace(s_Msg, "#TABELAITEM#", "ITEM")
        glbSql = glbSql & " UNION " & Replace(s_Msg, "#TABELAITEM#", "ITEMCOMODATO")

        If supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then
            If Not Rst.EOF Then
                FunVerificaItensLocalOutraUG = True
            End If
            Rst.Close()
            ' Exit Function keeps the success path from falling into Error_Handler, which would
            ' otherwise show an error box after every normal run.
            Exit Function
        End If

' Reached both on a runtime error and when supCreateRecordset returns False, because the False
' branch falls through to this label.
Error_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Returns True when the location has no current UG link, or when the first account mapped to
    ''' the classification in pardtAnoClassificacao belongs to a UG below 9990 that differs from the
    ''' location's UG. Example: location UG 3 and account UG 5 give True; account UG 3 or 9995 gives
    ''' False. Returns False after errors.
    ''' </summary>
    Function FugVerificaUgLocalXContabil(parCdLocalReduzido As Integer, parCdClasseReduzido As Integer, pardtAnoClassificacao As Short)

        On Error GoTo Error_Handler

        Dim rst As DAORecordset
        Dim sSql As String
        Dim iCdUG As Integer
        iCdUG = 0
        FugVerificaUgLocalXContabil = False

        sSql = "SELECT cdUnidadeGestora "
        sSql = sSql & "FROM UnidadeGestoraXLocalizacao "
        sSql = sSql & "WHERE cdLocalizacao = " & parCdLocalReduzido
        ' The current link is the UnidadeGestoraXLocalizacao row whose dtvigencia equals the
        ' newest Localizacao vigência for the same location that is not after today; links
        ' carrying any other date are ignored.
        sSql = sSql & "  AND UnidadeGestoraXLocalizacao.dtvigencia = (SELECT Max (L2.dtvigencia)"
        sSql = sSql & "                                               From Localizacao L2"
        sSql = sSql & "                                               Where L2.cdLocalReduzido = UnidadeGestoraXLocalizacao.cdLocalizacao"
        sSql = sSql & "                                                 AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"


        If supCreateRecordset(sSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then
            If Not rst.EOF Then
                iCdUG = rst("CdUnidadeGestora").Value
            Else
                ' A location with no current UG link returns True, the same result the caller gets
                ' for a UG mismatch.
                FugVerificaUgLocalXContabil = True
                Exit Function
            End If
            rst.Close()

            ' The year filter is applied to ContaContabil, so only accounts of the requested
            ' exercise are compared.
            sSql = "SELECT ContaContabil.cdUnidadeGestora " &
                "FROM CLASSIFICACAO " &
                "INNER JOIN ClassificacaoXContaContabil " &
                "        ON ClassificacaoXContaContabil.CdClasseReduzido = CLASSIFICACAO.cdClasseReduzido " &
                "INNER JOIN ContaContabil ON ContaContabil.CdContaContabil = ClassificacaoXContaContabil.CdContaContabil " &
                "                        AND ContaContabil.AnoExercicio = ClassificacaoXContaContabil.AnoExercicioContabil " &
                "WHERE CLASSIFICACAO.cdClasseReduzido = " & parCdClasseReduzido &
                " AND ContaContabil.AnoExercicio = " & pardtAnoClassificacao

            If supCreateRecordset(sSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then
                If Not rst.EOF Then

                    ' Only the first account row is compared; if the classification maps to
                    ' several accounts in the year, the others are not checked. Account UGs of
                    ' 9990 and above never count as a mismatch.
                    If rst("CdUnidadeGestora").Value <> iCdUG And rst("CdUnidadeGestora").Value < 9990 Then
                        FugVerificaUgLocalXContabil = True
                    End If

                End If
                rst.Close()
                Exit Function
            End If

        End If

' Also reached when either query helper returns False, since those branches have no Exit Function
' of their own.
Error_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Takes no location: returns True only when UNIDADEGESTORAxLOCALIZACAO has no rows at all. TOP
    ''' 1 limits the query to a single row, because only emptiness is tested. The result is an
    ''' Object holding a Boolean.
    ''' </summary>
    Function FunVerificaLocalSemUG()
        On Error GoTo Error_Handler

        Dim rst As DAORecordset
        Dim sSql As String

        sSql = "SELECT TOP 1 cdUnidadegestora FROM UNIDADEGESTORAxLOCALIZACAO"
        FunVerificaLocalSemUG = False

        If supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then
            If rst.EOF Then
                FunVerificaLocalSemUG = True
            End If
            rst.Close()

            Exit Function
        End If

Error_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Returns True when the user holds inPossuiPermissao = -1 for the UG currently linked to the
    ''' item's location, and False, with an optional warning, when no such row exists. parTpItem 0
    ''' selects Item, 1 ItemComodato, and any other value ItemAlugado.
    ''' </summary>
    Function fugValidaPermissaoUGItem(parcdUsuario As Integer, _
                                      parTpItem As Short, _
                                      parCdItem As Integer, _
                                      parMostraMensagem As Boolean)

        On Error GoTo Err_Handler

        Dim rst As DAORecordset
        Dim sSql As String
        Dim sTabela As String

        sSql = "SELECT PERMISSAOUSUARIOxUG.cdUnidadeGestora,inPossuiPermissao "
        ' The result starts as True, so a query helper failure, which falls into the error
        ' handler, leaves the function returning True.
        fugValidaPermissaoUGItem = True

        sSql = sSql & " FROM PERMISSAOUSUARIOxUG"
        sSql = sSql & " INNER JOIN UnidadegestoraXLocalizacao"
        sSql = sSql & "         ON UnidadegestoraXLocalizacao.cdUnidadeGestora = PERMISSAOUSUARIOxUG.cdUnidadeGestora"
        ' Both the link row and the Localizacao row must sit at the location's newest vigência not
        ' after today, so older versions of a location or link do not grant access.
        sSql = sSql & "        and UnidadegestoraXLocalizacao.dtvigencia = (select max (L2.dtvigencia)"
        sSql = sSql & "                                                     From Localizacao L2"
        sSql = sSql & "                                                    Where L2.cdLocalReduzido = UnidadegestoraXLocalizacao.cdLocalizacao"
        sSql = sSql & "                                                      AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"
        sSql = sSql & " INNER JOIN Localizacao"
        sSql = sSql & "         ON Localizacao.cdLocalReduzido = UnidadegestoraXLocalizacao.cdLocalizacao"
        sSql = sSql & "        and Localizacao.dtvigencia = (select max (L2.dtvigencia)"
        sSql = sSql & "                                      From Localizacao L2"
        sSql = sSql & "                                      Where L2.cdLocalReduzido = Localizacao.cdLocalReduzido"
        sSql = sSql & "                                        AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

        Select Case parTpItem
            Case 0 : sTabela = "Item"
            Case 1 : sTabela = "ItemComodato"
            Case Else : sTabela = "ItemAlugado"
        End Select

        ' The item table is aliased to ITEM, so the join and filter text after it is the same
        ' whichever table was chosen.
        sSql = sSql & " INNER JOIN " & sTabela & " AS ITEM "
        sSql = sSql & "         ON Item.cdLocalizacao = Localizacao.cdLocalReduzido"
        sSql = sSql & "        AND Item.cdItem = " & parCdItem

        sSql = sSql & " WHERE CdUsuario = " & parcdUsuario
        ' -1 is the stored true value for inPossuiPermissao, the same value every other permission
        ' query in this module tests for.
        sSql = sSql & "   AND inPossuiPermissao = -1 "

        If supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then
            If rst.EOF Then
                fugValidaPermissaoUGItem = False
                If parMostraMensagem Then
                    supSMsgBox("Este usuário não tem permissão de acesso à Unidade Gestora.", vbExclamation)
                End If
            End If
            rst.Close()
            Exit Function
        End If

Err_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Same permission rule as for items, but the location is fixed directly in the Localizacao
    ''' join instead of being reached through an item row. It returns True unless the query succeeds
    ''' and yields no row.
    ''' </summary>
    Function fugValidaPermissaoUGLocal(parcdUsuario As Integer, parCdLocalReduzido As Integer, parMostraMensagem As Boolean)

        On Error GoTo Err_Handler

        Dim rst As DAORecordset
        Dim sSql As String

        sSql = "SELECT PERMISSAOUSUARIOxUG.cdUnidadeGestora,inPossuiPermissao "
        fugValidaPermissaoUGLocal = True

        sSql = sSql & " FROM PERMISSAOUSUARIOxUG"
        sSql = sSql & " INNER JOIN UnidadegestoraXLocalizacao"
        sSql = sSql & "         ON UnidadegestoraXLocalizacao.cdUnidadeGestora = PERMISSAOUSUARIOxUG.cdUnidadeGestora"
        sSql = sSql & "        and UnidadegestoraXLocalizacao.dtvigencia = (select max (L2.dtvigencia)"
        sSql = sSql & "                                                     From Localizacao L2"
        sSql = sSql & "                                                    Where L2.cdLocalReduzido = UnidadegestoraXLocalizacao.cdLocalizacao"
        sSql = sSql & "                                                      AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

        sSql = sSql & " INNER JOIN Localizacao"
        sSql = sSql & "         ON Localizacao.cdLocalReduzido = UnidadegestoraXLocalizacao.cdLocalizacao"
        ' The location filter is placed in the join condition; for an inner join this has the same
        ' effect as a WHERE clause.
        sSql = sSql & "        AND Localizacao.cdLocalReduzido = " & parCdLocalReduzido

        sSql = sSql & "        and Localizacao.dtvigencia = (select max (L2.dtvigencia)"
        sSql = sSql & "                                      From Localizacao L2"
        sSql = sSql & "                                      Where L2.cdLocalReduzido = Localizacao.cdLocalReduzido"
        sSql = sSql & "                                        AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"


        sSql = sSql & " WHERE CdUsuario = " & parcdUsuario
        sSql = sSql & "   AND inPossuiPermissao = -1 "

        If supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then
            If rst.EOF Then
                fugValidaPermissaoUGLocal = False
                If parMostraMensagem Then
                    supSMsgBox("Este usuário não tem permissão de acesso à Unidade Gestora.", vbExclamation)
                End If
            End If
            rst.Close()

            Exit Function
        End If

Err_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Returns True when parNrPlaca is already used within the plate scope of the location's
    ''' current UG, or of parcdUnidadeGestora when that is given. In that case it fills parMensagem
    ''' with the item and UG found and parRetornoCdUnidadeGestora with the UG. It also returns True,
    ''' with "Unidade Gestora não localizada.", when the location has no current UG, so callers must
    ''' read parMensagem to tell the cases apart.
    ''' </summary>
    Function fugExisteNrPlacaUG(parBaixadoOK As Boolean, _
                                parNrPlaca As String, _
                                parCdLocalReduzido As Integer, _
                                ByRef parMensagem As String, _
                                Optional parcdUnidadeGestora As String = "", _
                                Optional ByRef parRetornoCdUnidadeGestora As String = "") As Boolean

        Dim Rst As DAORecordset
        Dim Rst1 As DAORecordset
        Dim cdUnidadeGestora As Integer
        Dim sUGs As String
        Dim byteAdmDireta As Boolean
        Dim sdcUG As String

        On Error GoTo Error_Handler

        ' Val of a non-empty code gives the UG to check; when the parameter is empty, Val gives 0
        ' and the location lookup below replaces it.
        cdUnidadeGestora = Val(parcdUnidadeGestora)
        byteAdmDireta = False

        'Se a unidade gestora for informada através da Unidade Gestora, nada de pesquisas a serem feitas, somente através
        'da localização informada é que se pesquisará a unidade gestora.
        If parcdUnidadeGestora = "" Then

            sdcUG = "SELECT cdUnidadeGestora"
            sdcUG = sdcUG & " FROM UnidadegestoraXLocalizacao"
            sdcUG = sdcUG & " WHERE cdLocalizacao = " & parCdLocalReduzido
            sdcUG = sdcUG & "   AND UnidadeGestoraXLocalizacao.dtvigencia = (SELECT Max (L2.dtvigencia)"
            sdcUG = sdcUG & "                                                From Localizacao L2"
            sdcUG = sdcUG & "                                                Where L2.cdLocalReduzido = UnidadeGestoraXLocalizacao.cdLocalizacao"
            sdcUG = sdcUG & "                                                  AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

            ' If this lookup query fails, control jumps to the error handler and the function
            ' returns False.
            If supCreateRecordset(sdcUG, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst1) Then
                If Not Rst1.EOF Then
                    cdUnidadeGestora = Rst1("CdUnidadeGestora").Value
                Else
                    parMensagem = "Unidade Gestora não localizada."
                    fugExisteNrPlacaUG = True
                    Rst1.Close()
                    Exit Function
                End If

                Rst1.Close()
            Else
                GoTo Error_Handler
            End If

        End If

        sUGs = ""
        byteAdmDireta = False

        ' Reads every UG's plate parameters to set the search scope. A UG that is not type 1 and
        ' has IdSequenciaPropria 'S' is searched alone; every UG with 'N', or of type 1, joins one
        ' shared list.
        glbSql = "SELECT PARAMETROSUGPLACA.*,idTipoInstituicao FROM PARAMETROSUGPLACA "
        glbSql = glbSql & "INNER JOIN UnidadeGestora"
        glbSql = glbSql & "        ON UnidadeGestora.cdUnidadeGestora = PARAMETROSUGPLACA.cdUnidadeGestora"

        If supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then

            ' Example: the rows (2,'S',type 0), (3,'N',type 0) and (4,'S',type 1) with target 2
            ' set byteAdmDireta and give the scope "2"; with target 3 the scope becomes "3,4" once
            ' the trailing comma is dropped.
            While Not Rst.EOF
                If Rst("CdUnidadeGestora").Value = cdUnidadeGestora And _
                    Rst("idTipoInstituicao").Value <> 1 And _
                    Rst("IdSequenciaPropria").Value = "S" Then
                    byteAdmDireta = True
                End If

                If Rst("IdSequenciaPropria").Value = "N" Or _
                    Rst("idTipoInstituicao").Value = 1 Then
                    sUGs = sUGs & Rst("CdUnidadeGestora").Value & ","
                End If
                Rst.MoveNext()
            End While

            Rst.Close()

            If byteAdmDireta = True Then
                ' The Integer UG is assigned to the String, so the IN list holds just that one
                ' code.
                sUGs = cdUnidadeGestora
            Else
                ' Removes the trailing comma that the loop leaves after the last code.
                sUGs = Left(sUGs, VB6Methods.Len6(sUGs) - 1)
            End If

            ' The description comes from the UNIDADEGESTORA version with the newest dtvigencia not
            ' after today, while the UG itself is taken from the Localizacao row with no vigência
            ' filter.
            sdcUG = "SELECT NrPlaca,L.cdUnidadegestora, cditem, dsReduzida, UG.dsUnidadeGestora "
            sdcUG = sdcUG & " FROM #TABELAITEM# I "
            sdcUG = sdcUG & " INNER JOIN LOCALIZACAO L"
            sdcUG = sdcUG & "    ON I.cdLocalizacao = L.cdLocalReduzido"
            sdcUG = sdcUG & " INNER JOIN UNIDADEGESTORA UG ON UG.CdUnidadeGestora = L.CdUnidadeGestora"
            sdcUG = sdcUG & "                                          AND UG.dtvigencia = (SELECT Max (L2.dtvigencia)"
            sdcUG = sdcUG & "                                                                From UNIDADEGESTORA L2"
            sdcUG = sdcUG & "                                                                Where L2.CdUnidadeGestora = UG.cdUnidadeGestora "
            sdcUG = sdcUG & "                                                                  AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

            sdcUG = sdcUG & " WHERE L.cdUnidadegestora IN (" & sUGs & ")"

            ' The plate is written as a double-quoted literal after supDuplicaAspas, whereas most
            ' other queries in this module use single quotes and Replace.
            sdcUG = sdcUG & "   AND I.nrPlaca  = """ & supDuplicaAspas(parNrPlaca) & """"

            glbSql = Replace(sdcUG, "#TABELAITEM#", "ITEM")
            ' UNION ALL keeps every match across the three tables; only the first row is read, so
            ' when there are duplicates the message names whichever item the database returns
            ' first.
            glbSql = glbSql & " UNION ALL " & Replace(sdcUG, "#TABELAITEM#", "ITEMCOMODATO")
            glbSql = glbSql & " UNION ALL " & Replace(sdcUG, "#TABELAITEM#", "ITEMALUGADO")

            ' The stItem filter is appended to the end of the combined statement, so it follows
            ' the ITEMALUGADO branch's WHERE clause.
            If Not parBaixadoOK Then
                glbSql = glbSql & "   AND I.StItem <> 'N'"
            End If


            If supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then
                If Not Rst.EOF Then
                    parMensagem = "Esta placa já está sendo utilizada pelo Item " & _
                                  VB6Methods.Format6(Rst("CdItem").Value, "########", 0, 0) & " - " & _
                                  Rst("DsReduzida").Value & " na UG " & _
                                  VB6Methods.Format6(Rst("CdUnidadeGestora").Value, "0000", 0, 0) & " - " & _
                                  Rst("dsUnidadeGestora").Value & "."
                    ' The returned UG is formatted with the mask "0000", the same as in the
                    ' message text.
                    parRetornoCdUnidadeGestora = VB6Methods.Format6(Rst("CdUnidadeGestora").Value, "0000", 0, 0)
                    fugExisteNrPlacaUG = True
                End If
                Rst.Close()
                Exit Function
            End If
        End If

' Reached after a runtime error or when the plate-parameter or plate query helper returns False;
' the result then stays False.
Error_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Returns the current UG of a location, or 0 when there is none or after an error. When only
    ''' the full location code is given (parCdLocalReduzido = 0), it first translates that code to
    ''' the reduced one. The parameter is ByVal, so the translation changes only the local copy.
    ''' </summary>
    Function fugRetornaUGLocal(parCdLocalReduzido As Integer, parCdLocalizacao As String, parDtMovimento As DateTime)

        Dim rst As DAORecordset

        On Error GoTo Error_Handler

        fugRetornaUGLocal = 0
        ' The translation takes the first Localizacao row whose DtVigencia is on or after
        ' parDtMovimento. If no row matches, parCdLocalReduzido stays 0 and the UG lookup runs for
        ' code 0.
        If Trim(parCdLocalizacao) <> "" And parCdLocalReduzido = 0 Then
            If Not supCreateRecordset("SELECT cdLocalReduzido " & _
                                      " FROM Localizacao" & _
                                      " WHERE cdLocalizacao = '" & Replace(parCdLocalizacao, "'", "''") & "'" & _
                                      "   AND DtVigencia >= " & supRetornaDataSQL(parDtMovimento), , glbDatabase, glbDataBaseODBC, _
                                      dbOpenForwardOnly, glbPlataforma, rst) Then
                GoTo Error_Handler
            End If
            If Not rst.EOF Then
                parCdLocalReduzido = rst("cdLocalReduzido").Value
            End If
            rst.Close()
        End If
        ' parDtMovimento affects only the code translation; the UG link itself is always read at
        ' today's vigência.
        If Not supCreateRecordset("SELECT cdUnidadeGestora" & _
                                  " FROM UnidadegestoraXLocalizacao" & _
                                  " WHERE cdLocalizacao = " & parCdLocalReduzido & _
                                  "   AND UnidadeGestoraXLocalizacao.dtvigencia = (SELECT Max (L2.dtvigencia)" & _
                                  "                                                From Localizacao L2" & _
                                  "                                                Where L2.cdLocalReduzido = UnidadeGestoraXLocalizacao.cdLocalizacao" & _
                                  "                                                  AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")", _
                                  , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then
            GoTo Error_Handler
        End If
        If Not rst.EOF Then
            fugRetornaUGLocal = rst("CdUnidadeGestora").Value
        End If
        rst.Close()

        Exit Function

Error_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Computes the next asset code (cdBemTCEPR) for a UG and, unless parIncrementaNumeracao is
    ''' False, stores that code plus one as the new counter. It returns "" in four cases: the UG has
    ''' no PARAMETROSUGCODIGOBEM row, its numbering is not 'A', no type-1 UG exists, or an error
    ''' occurs. A computed 0 is returned as "1".
    ''' </summary>
    Function FugRetornaProxCodigoBemTCEPR(parcdUnidadeGestora As Integer, _
                                   Optional parIncrementaNumeracao As Boolean = True) As String

        Dim rst As DAORecordset
        Dim rstProximoItem As DAORecordset
        Dim RstGrupo As DAORecordset
        Dim cod As Double
        Dim cdUnidadeGestora As Integer
        Dim sUGs As String

        On Error GoTo Error_Handler

        sUGs = ""
        FugRetornaProxCodigoBemTCEPR = ""

        'Recupera a unidade gestora de Administração Indireta
        glbSql = " SELECT cdUnidadeGestora FROM UNIDADEGESTORA "
        ' Only the first type-1 UG below 9990 is used; its parameter row holds the counter that
        ' the shared-sequence branch reads and advances.
        glbSql = glbSql & " WHERE idTipoInstituicao = 1 "
        glbSql = glbSql & " AND cdUnidadeGestora < 9990 "

        If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then

            If Not rst.EOF Then
                cdUnidadeGestora = rst("CdUnidadeGestora").Value
            Else
                supSMsgBox("Unidade Gestora de Adm Indirera não Localizada.", 10)
                FugRetornaProxCodigoBemTCEPR = ""
                Exit Function
            End If
            rst.Close()


            'Recupera o parametro de numeração da Unidade Gestora
            glbSql = "SELECT * FROM PARAMETROSUGCODIGOBEM"
            glbSql = glbSql & " WHERE cdUnidadeGestora = " & parcdUnidadeGestora

            If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then

                If Not rst.EOF Then

                    ' 'A' turns on automatic numbering; any other value returns an empty string,
                    ' and the caller is left to supply the code by hand.
                    If rst("idNumeracaoAutomatica").Value = "A" Then

                        '**************************************************************************************************************
                        ' Se a sequencia de placas é integrada e a unidade gestora recebida como parametro é a unidade de adm indirera
                        ' o intervalo de numeração para esta unidade será gerado o proximo código considerando todos os 
                        ' registros de itens, sendo itens comodato, itens alugados e itens
                        '**************************************************************************************************************
                        If rst("IdSequenciaPropria").Value = "S" And rst("CdUnidadeGestora").Value <> cdUnidadeGestora Then

                            'Verifica nos itens , itensComodato e ItensAlugados qual destes a Placa é maior que os outros
                            'para gerar a numeração da proxima placa disponivel
                            glbSql = "SELECT max (item) as NrProximoBem from ("

                            ' Own-sequence branch, for a UG with 'S' that is not the type-1 UG.
                            ' The candidate is the larger of the stored counter and the highest
                            ' numeric cdBemTCEPR among this UG's items in all three tables. Only
                            ' codes that IsNumeric accepts are cast to bigint.
                            glbSql = glbSql & " SELECT MAX( cast(cdBemTCEPR as bigint)) AS item FROM ITEM I INNER JOIN LOCALIZACAO L"
                            glbSql = glbSql & " ON I.cdLocalizacao = L.cdLocalReduzido AND  IsNumeric(I.cdBemTCEPR) <> 0 WHERE L.cdUnidadegestora = " & parcdUnidadeGestora & " UNION ALL"


                            glbSql = glbSql & " SELECT MAX( cast(cdBemTCEPR as bigint)) AS item FROM ITEMCOMODATO I INNER JOIN LOCALIZACAO L"
                            glbSql = glbSql & " ON I.cdLocalizacao = L.cdLocalReduzido AND  IsNumeric(I.cdBemTCEPR) <> 0 WHERE L.cdUnidadegestora = " & parcdUnidadeGestora & " UNION ALL"

                            glbSql = glbSql & " SELECT MAX(cast(cdBemTCEPR as bigint)) AS item FROM ITEMALUGADO I INNER JOIN LOCALIZACAO L"
                            glbSql = glbSql & " ON I.cdLocalizacao = L.cdLocalReduzido AND  IsNumeric(I.cdBemTCEPR) <> 0 WHERE L.cdUnidadegestora = " & parcdUnidadeGestora

                            glbSql = glbSql & " ) as ProximoItem"

                            If supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstProximoItem) Then

                                'Verifica qual o maior placa gerado para ser ele a gerar a proxima placa
                                If Not rstProximoItem.EOF Then
                                    ' IsNull turns an empty MAX (no numeric codes) into 0.
                                    ' Example: counter 120 and highest code 118 give cod 120;
                                    ' highest code 150 gives cod 150. In this branch the item
                                    ' maximum is used as is, while the shared branch below adds 1
                                    ' to it.
                                    If rst("nrProximoCodigoBem").Value > Val(If(IsNull(rstProximoItem("NrProximoBem").Value), 0, rstProximoItem("NrProximoBem").Value)) Then
                                        cod = rst("nrProximoCodigoBem").Value
                                    Else
                                        cod = rstProximoItem("NrProximoBem").Value
                                    End If
                                Else
                                    cod = rst("nrProximoCodigoBem").Value
                                End If

                                ' The counter is written back only below 10000000000; at or above
                                ' that value the stored counter is left as is, but cod is still
                                ' returned.
                                If parIncrementaNumeracao And cod < 10000000000 Then
                                    glbSql = "UPDATE PARAMETROSUGCODIGOBEM set nrProximoCodigoBem = " & cod + 1
                                    ' The UPDATE targets the UG's own parameter row (the one read
                                    ' above), not the type-1 UG's row.
                                    glbSql = glbSql & " WHERE cdUnidadeGestora = " & rst("CdUnidadeGestora").Value

                                    If Not supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbForwardOnly, glbPlataforma) Then
                                        GoTo Error_Handler
                                    End If
                                End If
                            Else
                                GoTo Error_Handler
                            End If
                            ' Skips the shared-sequence code and joins it at TrataSainda, so both
                            ' branches share the same result formatting and the zero check.
                            GoTo TrataSainda


                        End If

                        'Recupera as unidades gestoras que estão na
                        'pertencentes da admin indireta no caso de autarquia por exemplo
                        sUGs = ""
                        ' Shared branch: collects every UG with 'N', or of type 1, using each UG's
                        ' newest vigência row. Their items draw codes from one sequence, ordered
                        ' by UG code.
                        glbSql = "SELECT PARAMETROSUGCODIGOBEM.*,idTipoInstituicao FROM PARAMETROSUGCODIGOBEM "
                        glbSql = glbSql & " INNER JOIN UnidadeGestora UG1 ON UG1.cdUnidadeGestora = PARAMETROSUGCODIGOBEM.cdUnidadeGestora "
                        glbSql = glbSql & "                              AND UG1.dtVigencia = (SELECT MAX(UG2.dtVigencia) "
                        glbSql = glbSql & "                                                    FROM UnidadeGestora UG2 "
                        glbSql = glbSql & "                                                    WHERE UG2.cdUnidadeGestora = UG1.cdUnidadeGestora)"
                        glbSql = glbSql & " ORDER BY PARAMETROSUGCODIGOBEM.cdUnidadeGestora"

                        If supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, RstGrupo) Then
                            While Not RstGrupo.EOF
                                If RstGrupo("IdSequenciaPropria").Value = "N" _
                                    Or RstGrupo("idTipoInstituicao").Value = 1 Then
                                    sUGs = sUGs & RstGrupo("CdUnidadeGestora").Value & ","
                                End If
                                RstGrupo.MoveNext()
                            End While
                            RstGrupo.Close()
                            ' Drops the trailing comma from the group list before it is placed
                            ' inside IN (...).
                            sUGs = Left(sUGs, VB6Methods.Len6(sUGs) - 1)
                        Else
                            GoTo Error_Handler
                        End If

                        ' rst is reopened on the type-1 UG's parameter row, so the counter
                        ' compared and updated below belongs to the group, not to
                        ' parcdUnidadeGestora.
                        glbSql = "SELECT * FROM PARAMETROSUGCODIGOBEM"
                        glbSql = glbSql & " WHERE cdUnidadeGestora = " & cdUnidadeGestora

                        If Not supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then
                            GoTo Error_Handler
                        End If

                        'Recupera o maior código de placa, entre os itens itensComodato e itensAlugados
                        glbSql = "SELECT max (item) as NrProximoBem from ("

                        glbSql = glbSql & " SELECT MAX( cast(cdBemTCEPR as bigint)) AS item FROM ITEM I INNER JOIN LOCALIZACAO L"
                        glbSql = glbSql & " ON I.cdLocalizacao = L.cdLocalReduzido AND  IsNumeric(I.cdBemTCEPR) <> 0 WHERE L.cdUnidadegestora IN( " & sUGs & " ) UNION ALL"

                        glbSql = glbSql & " SELECT MAX( cast(cdBemTCEPR as bigint)) AS item FROM ITEMCOMODATO I INNER JOIN LOCALIZACAO L"
                        glbSql = glbSql & " ON I.cdLocalizacao = L.cdLocalReduzido AND  IsNumeric(I.cdBemTCEPR) <> 0 WHERE L.cdUnidadegestora IN( " & sUGs & " ) UNION ALL"


                        glbSql = glbSql & " SELECT MAX(cast(cdBemTCEPR as bigint)) AS item FROM ITEMALUGADO I INNER JOIN LOCALIZACAO L"
                        glbSql = glbSql & " ON I.cdLocalizacao = L.cdLocalReduzido AND  IsNumeric(I.cdBemTCEPR) <> 0 WHERE L.cdUnidadegestora IN( " & sUGs & " )"

                        glbSql = glbSql & " ) as ProximoItem"

                        If Not supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstProximoItem) Then
                            GoTo Error_Handler
                        End If

                        If Not rstProximoItem.EOF Then
                            ' Example: group counter 40 and highest group code 45 give cod 46;
                            ' counter 50 and highest code 45 give cod 50.
                            If rst("nrProximoCodigoBem").Value > Val(If(IsNull(rstProximoItem("NrProximoBem").Value), 0, rstProximoItem("NrProximoBem").Value)) Then
                                cod = rst("nrProximoCodigoBem").Value
                            Else
                                cod = rstProximoItem("NrProximoBem").Value + 1
                            End If
                        Else
                            cod = rst("nrProximoCodigoBem").Value
                        End If


                        ' Stores cod + 1 on the type-1 UG's row, so the next call for any UG in
                        ' the group starts from there.
                        If parIncrementaNumeracao And cod < 10000000000 Then
                            glbSql = "UPDATE PARAMETROSUGCODIGOBEM set nrProximoCodigoBem = " & cod + 1
                            glbSql = glbSql & " WHERE cdUnidadeGestora = " & cdUnidadeGestora

                            If Not supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbForwardOnly, glbPlataforma) Then
                                GoTo Error_Handler
                            End If
                        End If
TrataSainda:
                        ' cod is a Double converted to text by the assignment, so the check below
                        ' compares strings.
                        FugRetornaProxCodigoBemTCEPR = cod


                        ' A computed 0 (no counter and no numeric codes) is returned as "1", so
                        ' numbering starts at 1.
                        If FugRetornaProxCodigoBemTCEPR = "0" Then
                            FugRetornaProxCodigoBemTCEPR = "1"
                        End If

                    Else
                        'Se não é numeração automatica o campo fica vazio
                        FugRetornaProxCodigoBemTCEPR = ""
                    End If


                End If
                ' TrataSainda flows down to here, so the open parameter recordset is closed in
                ' both numbering branches before the function returns.
                rst.Close()
                Exit Function
            End If
        End If

Error_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Retorna se uma Unidade Gestora possui numeração automática
    ''' </summary>
    ''' <param name="parcdUnidadeGestora">Código da Unidade Gestora</param>
    ''' <returns>String (A - Automatica, "" - Manual)</returns>
    Function FunNumeracaoCodBemTCEUG(parcdUnidadeGestora As Integer) As String
        Dim RstUG As DAORecordset

        On Error GoTo Err_Handler

        ' Returns "" when the UG has no parameter row or the query fails; otherwise the stored
        ' idNumeracaoAutomatica value is returned unchanged, including values other than 'A'.
        FunNumeracaoCodBemTCEUG = ""

        glbSql = "SELECT idNumeracaoAutomatica "
        glbSql = glbSql & " FROM PARAMETROSUGCODIGOBEM"
        glbSql = glbSql & " WHERE cdUnidadeGestora = " & CStr(parcdUnidadeGestora)

        If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, RstUG) Then
            If Not RstUG.EOF Then
                FunNumeracaoCodBemTCEUG = RstUG("idNumeracaoAutomatica").Value
            End If
            RstUG.Close()

            Exit Function
        End If

Err_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Returns True when parCdBemTCEPR is already used within the code scope of the location's
    ''' current UG, leaving out the item parcdItemDesconsiderar. It builds parMensagem naming the
    ''' item and, when the item has one, its plate. It also returns True, with "Unidade Gestora não
    ''' localizada.", when the location has no current UG. The scope rule matches the plate check
    ''' but reads PARAMETROSUGCODIGOBEM.
    ''' </summary>
    Function fugExisteCdBemTCEUG(parCdBemTCEPR As String, _
                                 parCdLocalReduzido As Integer, _
                                 ByRef parMensagem As String, _
                                 Optional parcdItemDesconsiderar As Integer = -1) As Boolean

        Dim Rst As DAORecordset
        Dim Rst1 As DAORecordset
        Dim cdUnidadeGestora As Integer
        Dim byteAdmDireta As Boolean
        Dim sdcUG As String
        Dim sUGs As String

        On Error GoTo Error_Handler

        sdcUG = "SELECT cdUnidadeGestora"
        sUGs = ""
        fugExisteCdBemTCEUG = False
        sdcUG = sdcUG & " FROM UnidadegestoraXLocalizacao"
        sdcUG = sdcUG & " WHERE cdLocalizacao = " & parCdLocalReduzido
        sdcUG = sdcUG & "  AND UnidadeGestoraXLocalizacao.dtvigencia = (SELECT Max (L2.dtvigencia)"
        sdcUG = sdcUG & "                                               From Localizacao L2"
        sdcUG = sdcUG & "                                               Where L2.cdLocalReduzido = UnidadeGestoraXLocalizacao.cdLocalizacao"
        sdcUG = sdcUG & "                                                 AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

        If supCreateRecordset(sdcUG, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst1) Then
            If Not Rst1.EOF Then
                ' The current UG is taken at today's vigência of the location, using the same rule
                ' as the other location lookups.
                cdUnidadeGestora = Rst1("CdUnidadeGestora").Value
            Else
                parMensagem = "Unidade Gestora não localizada."
                fugExisteCdBemTCEUG = True
                Rst1.Close()
                Exit Function
            End If

            Rst1.Close()


            glbSql = "SELECT PARAMETROSUGCODIGOBEM.*,idTipoInstituicao FROM PARAMETROSUGCODIGOBEM "
            glbSql = glbSql & "INNER JOIN UnidadeGestora"
            glbSql = glbSql & "        ON UnidadeGestora.cdUnidadeGestora = PARAMETROSUGCODIGOBEM.cdUnidadeGestora"

            ' Every UG's code parameters are read: a non-type-1 UG with its own sequence is
            ' searched alone, while all 'N' or type-1 UGs form one shared list.
            If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then

                While Not Rst.EOF
                    If Rst("CdUnidadeGestora").Value = cdUnidadeGestora _
                        And Rst("idTipoInstituicao").Value <> 1 _
                        And Rst("IdSequenciaPropria").Value = "S" Then
                        byteAdmDireta = True
                    End If

                    If Rst("IdSequenciaPropria").Value = "N" _
                        Or Rst("idTipoInstituicao").Value = 1 Then
                        sUGs = sUGs & Rst("CdUnidadeGestora").Value & ","
                    End If
                    Rst.MoveNext()
                End While

                Rst.Close()

                If byteAdmDireta Then
                    sUGs = cdUnidadeGestora
                Else
                    ' Drops the trailing comma left by the loop when the shared list is used.
                    sUGs = Left(sUGs, VB6Methods.Len6(sUGs) - 1)
                End If

                sdcUG = "SELECT NrPlaca,L.cdUnidadegestora,cdItem,dsReduzida "
                sdcUG = sdcUG & "  FROM #TABELAITEM# I INNER JOIN LOCALIZACAO L"
                sdcUG = sdcUG & "    ON I.cdLocalizacao = L.cdLocalReduzido"
                sdcUG = sdcUG & " WHERE L.cdUnidadegestora IN (" & sUGs & ")"
                sdcUG = sdcUG & "   AND I.cdBemTCEPR  = '" & Replace(parCdBemTCEPR, "'", "''") & "'"
                ' The excluded cdItem lets an item that is saved again keep its own code without
                ' being reported as a duplicate; the filter is applied in each table branch.
                sdcUG = sdcUG & "   AND I.cdItem <> " & parcdItemDesconsiderar

                glbSql = Replace(sdcUG, "#TABELAITEM#", "ITEM")
                glbSql = glbSql & " UNION ALL " & Replace(sdcUG, "#TABELAITEM#", "ITEMCOMODATO")
                ' UNION ALL over the three tables; only the first row is read to build the
                ' message.
                glbSql = glbSql & " UNION ALL " & Replace(sdcUG, "#TABELAITEM#", "ITEMALUGADO")

                If supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then
                    If Not Rst.EOF Then
                        fugExisteCdBemTCEUG = True
                        parMensagem = "O Código do Bem TCE/PR informado já está em uso pelo item " & Rst("CdItem").Value & " - " & Rst("DsReduzida").Value
                        ' The plate is added to the message only when it is not an empty string.
                        If Rst("nrPlaca").Value <> "" Then
                            parMensagem = parMensagem & " (Placa: " & Rst("nrPlaca").Value & ")."
                        End If

                    End If
                    Rst.Close()
                    Exit Function
                End If
            End If
        End If

Error_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Returns True, with an optional warning, when an ITEM or ITEMCOMODATO item's location UG
    ''' differs from the UG of the account mapped to its classification for the year of
    ''' parDtMovimento; account UGs of 9990 and above are ignored. When no mismatch is found the
    ''' result is never assigned, so the Object result stays Nothing.
    ''' </summary>
    Function FunVerificaLocalUGContabil(parCdItem As Integer, parDtMovimento As DateTime, parMostraMensagem As Boolean)

        On Error GoTo Error_Handler
        Dim sSql As String
        Dim rst As DAORecordset
        sSql = "SELECT DISTINCT ContaContabil.cdUnidadeGestora as ContaUG,UnidadeGestoraXLocalizacao.cdUnidadeGestora as LocalUG "
        sSql = sSql & "FROM Localizacao "
        sSql = sSql & "INNER JOIN UnidadeGestoraXLocalizacao "
        sSql = sSql & "        ON UnidadeGestoraXLocalizacao.cdLocalizacao = LOCALIZACAO.cdLocalReduzido "
        ' The link is joined on the location row's own dtVigencia, and that row is held to its
        ' newest vigência not after today by the WHERE clause below.
        sSql = sSql & "       And UnidadeGestoraXLocalizacao.dtVigencia = LOCALIZACAO.dtVigencia "
        sSql = sSql & "INNER JOIN #TABELAITEM# AS ITEM "
        sSql = sSql & "        ON Item.cdLocalizacao = LOCALIZACAO.cdLocalReduzido "
        sSql = sSql & "       AND Item.CdItem = " & parCdItem & " "
        sSql = sSql & "INNER JOIN CLASSIFICACAO "
        sSql = sSql & "        ON Item.cdClassificacao = CLASSIFICACAO.cdClasseReduzido "
        sSql = sSql & "       And Classificacao.dtvigencia = (select max (C2.dtvigencia)"
        sSql = sSql & "                                       From Classificacao C2"
        sSql = sSql & "                                       Where C2.cdClasseReduzido = Classificacao.cdClasseReduzido"
        ' The classification row is also limited to its newest version not after today.
        sSql = sSql & "                                         AND C2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"
        sSql = sSql & "INNER JOIN ClassificacaoXContaContabil "
        sSql = sSql & "        ON ClassificacaoXContaContabil.CdClasseReduzido = CLASSIFICACAO.cdClasseReduzido "
        sSql = sSql & "INNER JOIN ContaContabil "
        sSql = sSql & "        ON ContaContabil.CdContaContabil = ClassificacaoXContaContabil.CdContaContabil "
        sSql = sSql & "       AND ContaContabil.AnoExercicio = ClassificacaoXContaContabil.AnoExercicioContabil "
        ' Only the account for the movement date's year is considered, e.g. a movement in 2023
        ' checks AnoExercicio 2023.
        sSql = sSql & "       AND AnoExercicio = " & Year(parDtMovimento)
        sSql = sSql & " where Localizacao.dtvigencia = (select max (L2.dtvigencia)"
        sSql = sSql & "                                 From Localizacao L2"
        sSql = sSql & "                                 Where L2.cdLocalReduzido = Localizacao.cdLocalReduzido"
        sSql = sSql & "                                   AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

        glbSql = Replace(sSql, "#TABELAITEM#", "ITEM")
        ' UNION with DISTINCT yields one row per (ContaUG, LocalUG) pair; only the first pair is
        ' checked below.
        glbSql = glbSql & " UNION " & Replace(sSql, "#TABELAITEM#", "ITEMCOMODATO")

        If supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then
            If Not rst.EOF Then
                ' Example: ContaUG 5 with LocalUG 3 gives True; ContaUG 9991 with LocalUG 3 is not
                ' flagged.
                If (rst("ContaUG").Value <> rst("LocalUG").Value) And (rst("ContaUG").Value < 9990) Then
                    FunVerificaLocalUGContabil = True
                    If parMostraMensagem Then
                        supSMsgBox("O item '" & parCdItem & "' esta relacionado a uma Unidade Gestora (" & rst("LocalUG").Value & ") diferente da Unidade gestora da conta contábil relacionada a classificação do Item (" & rst("ContaUG").Value & ")", vbExclamation)
                    End If
                End If

            End If
            rst.Close()
            Exit Function
        End If

Error_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Função para retornar a localização do usuário, permite retornar localização passando o código da UG para otimizar a busca
    ''' </summary>
    ''' <param name="parTabela">Tabela de Itens (ITEM - ITEMCOMODATO -  ITEMALUGADO)</param>
    ''' <param name="parTpPesquisa">TpPesquisa: 0 - Cod. Item; 1 - Placa; 2 - Cd. Bem; 3 - Tombamento</param>
    ''' <param name="parCodigoPlaca">Valor a pesquisar</param>
    ''' <param name="parCodigoUG">Codigo da Unidade Gestora</param>
    Public Function funRetornaLocalizacaoComPermissao(parTabela As String, _
                                                      parTpPesquisa As Short, _
                                                      parCodigoPlaca As String, _
                                                      Optional parCodigoUG As Integer = -1) As Integer

        Dim strSql As String
        Dim sdcRst As DAORecordset

        funRetornaLocalizacaoComPermissao = -1

        Try
            ' Returns the first location where an item matching the search is linked to a UG that
            ' the current user (glbCdUsuario) may access, or -1 when there is none. parTabela is
            ' inserted as a table name, so it must be one of the item tables.
            strSql = "SELECT DISTINCT(UG.cdLocalizacao) FROM UNIDADEGESTORAxLOCALIZACAO UG"
            strSql = strSql & " INNER JOIN " & parTabela & " I ON I.cdLocalizacao = UG.cdLocalizacao"
            strSql = strSql & " INNER JOIN PERMISSAOUSUARIOxUG P ON UG.cdUnidadeGestora = P.cdUnidadeGestora"

            If parTpPesquisa = 0 Then 'Codigo
                ' Val converts the text, so non-numeric input searches for cdItem 0.
                strSql = strSql & " WHERE I.cdItem = " & CStr(Val(parCodigoPlaca))
            ElseIf parTpPesquisa = 1 Then 'Placa
                strSql = strSql & " WHERE I.NrPlaca ='" & Replace(parCodigoPlaca, "'", "''") & "'"
                ' The UG filter applies only to plate and asset-code searches, and only for codes
                ' 0 to 9989; the default -1, or a code of 9990 and above, searches every permitted
                ' UG.
                If parCodigoUG >= 0 And parCodigoUG < 9990 Then
                    strSql = strSql & " AND UG.cdUnidadeGestora = " & parCodigoUG
                End If
            ElseIf parTpPesquisa = 2 Then 'Cod Bem
                strSql = strSql & " WHERE I.cdBemTCEPR ='" & Replace(parCodigoPlaca, "'", "''") & "'"
                If parCodigoUG >= 0 And parCodigoUG < 9990 Then
                    strSql = strSql & " AND UG.cdUnidadeGestora = " & parCodigoUG
                End If
            ElseIf parTpPesquisa = 3 Then 'Tombamento
                strSql = strSql & " WHERE I.nrTombamento ='" & Replace(parCodigoPlaca, "'", "''") & "'"
            End If

            ' The permission row is matched on UG alone, so the user must hold -1 for the
            ' location's current UG.
            strSql = strSql & " AND P.InPossuiPermissao = -1 AND P.cdUsuario = " & glbCdUsuario

            strSql = strSql & "  AND UG.dtvigencia = (SELECT Max (L2.dtvigencia)"
            strSql = strSql & "                       From Localizacao L2"
            strSql = strSql & "                       Where L2.cdLocalReduzido = UG.cdLocalizacao"
            strSql = strSql & "                         AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"


            ' DISTINCT combined with a first-row read means that when the value appears at several
            ' permitted locations, whichever comes first is returned.
            If supCreateRecordset(strSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, sdcRst) Then
                If Not sdcRst.EOF Then
                    funRetornaLocalizacaoComPermissao = sdcRst("cdLocalizacao").Value
                End If
            End If
        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            ' Finally closes the recordset on every path, including a query that returned no rows.
            If Not sdcRst Is Nothing Then
                sdcRst.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Retorna a quantidade de itens com placa informada, em que usuário tem permissão a unidade gestora
    ''' </summary>
    ''' <param name="parTabela">parTabela</param>
    ''' <param name="parNrPlaca">Número da Placa</param>
    ''' <param name="parTpPesquisa">Tipos de pesquisa
    ''' 1 - Placa; 
    ''' 2 - Codigo Bem</param>
    Public Function FunRetornaQuantidadePlacasPorUG(parTabela As String, parNrPlaca As String, parTpPesquisa As Short) As Integer
        Dim strSql As String
        Dim sdcRst As DAORecordset

        FunRetornaQuantidadePlacasPorUG = -1

        Try
            ' Counts the distinct permitted UGs where parTabela holds the plate (parTpPesquisa 1)
            ' or the asset code (any other value). It returns -1, not 0, when none is found.
            strSql = "SELECT DISTINCT(UG.cdUnidadeGestora) FROM UNIDADEGESTORAxLOCALIZACAO UG"
            strSql = strSql & " INNER JOIN " & parTabela & " I ON I.cdLocalizacao = UG.cdLocalizacao"
            strSql = strSql & " INNER JOIN PERMISSAOUSUARIOxUG P ON UG.cdUnidadeGestora = P.cdUnidadeGestora"
            strSql = strSql & " WHERE "
            If parTpPesquisa = 1 Then
                strSql = strSql & " I.NrPlaca ='" & Replace(parNrPlaca, "'", "''") & "'"
            Else
                strSql = strSql & " I.cdBemTCEPR ='" & Replace(parNrPlaca, "'", "''") & "'"
            End If
            strSql = strSql & " AND P.InPossuiPermissao = -1 AND P.cdUsuario = " & glbCdUsuario
            strSql = strSql & " and UG.dtvigencia = (select max (L2.dtvigencia)"
            strSql = strSql & "                      From Localizacao L2"
            strSql = strSql & "                      Where L2.cdLocalReduzido = UG.cdLocalizacao"
            strSql = strSql & "                        AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

            If supCreateRecordset(strSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, sdcRst) Then
                If Not sdcRst.EOF Then
                    ' Each row is one distinct UG code, so several items with the same plate in
                    ' one UG count once.
                    FunRetornaQuantidadePlacasPorUG = sdcRst.RecordCount
                End If
            End If
        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            If Not sdcRst Is Nothing Then
                sdcRst.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Função que verifica se não existem itens com o mesmo nr de placa do item que será baixado em outra UG para o mesmo local
    ''' </summary>
    ''' <param name="parCdUgAVerificar">Código da Unidade gestora que se deseja verificar a integridade dos dados</param>
    Private Function funVerificaConsistenciaUG(parCdUgAVerificar As Short) As Integer
        ' Counts the items of parCdUgAVerificar whose plate also appears under the type-1 UGs, in
        ' each item table. It returns the count from the first row of the combined result, or 0
        ' when the first query fails.
        Dim rst As DAORecordset
        Dim rstInconsistencias As DAORecordset

        Dim sUgs As String
        Dim i_contaTabelas As Short
        Dim sTabela As String
        Dim sSql As String

        funVerificaConsistenciaUG = 0

        sUgs = ""

        Try
            sSql = "SELECT CDUnidadeGestora FROM UNIDADEGESTORA WHERE idTipoInstituicao = 1" 'Retornamos todas as unidades de Administração Indireta
            If supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then
                ' Only the current row's UG is appended, so the IN list used below holds a single
                ' code.
                sUgs = sUgs & rst("CdUnidadeGestora").Value
            Else
                ' Exit Try goes straight to Finally, leaving the result at 0.
                Exit Try
            End If

            sSql = ""
            For i_contaTabelas = 1 To 3
                Select Case i_contaTabelas
                    Case 1 : sTabela = "ITEM"
                    Case 2 : sTabela = "ITEMCOMODATO"
                    Case 3 : sTabela = "ITEMALUGADO"
                End Select

                sSql = sSql & "SELECT COUNT(*) AS nrInconsistencias"
                sSql = sSql & "  FROM " & sTabela & " I INNER JOIN LOCALIZACAO L"
                sSql = sSql & "    ON I.cdLocalizacao = L.cdLocalReduzido"
                sSql = sSql & " WHERE L.cdUG = " & parCdUgAVerificar
                sSql = sSql & "   AND I.nrPlaca IN ( SELECT I2.nrPlaca"
                sSql = sSql & "                        FROM  " & sTabela & "  I2 INNER JOIN LOCALIZACAO L2"
                sSql = sSql & "                          ON I2.cdLocalizacao = L2.cdLocalReduzido"
                sSql = sSql & "                       WHERE L2.cdug IN ( " & sUgs & "))"

                ' Each table's COUNT query is joined by UNION, with none after the third. UNION
                ' merges equal counts, and only the first resulting row is read.
                If i_contaTabelas < 3 Then
                    sSql = sSql & " UNION "
                End If
            Next

            If supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstInconsistencias) Then
                funVerificaConsistenciaUG = rstInconsistencias("nrInconsistencias").Value
            End If

        Catch excAux As Exception
            modTrataErrosCompat.ExibeException(Nothing)
        Finally
            If rstInconsistencias IsNot Nothing Then
                rstInconsistencias.Close()
            End If
            If rst IsNot Nothing Then
                rst.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Retorna em qual unidade gestora o item está localizado
    ''' </summary>
    ''' <param name="parTpItem">Tipo de Pesquisa (Item, ItemComodato ou ItemAlugado)</param>
    ''' <param name="parCdItem">Código do Item</param>
    ''' <param name="parDtAno">Ano</param>
    Public Function FunRetornaUG(parTpItem As Short, parCdItem As Integer, parDtAno As Short) As Short
        Dim sSql As String
        Dim sTabela As String
        Dim Rst As DAORecordset

        FunRetornaUG = -1

        Try
            Dim auxUG As Integer
            ' When the integration table names a UG below 9990 for parDtAno, that UG is returned
            ' for every item without touching the database. Otherwise the item's location link at
            ' today's vigência decides.
            auxUG = funRetornaUGIntegrada(parDtAno) 'Se for integração com UG's por Exercício

            If auxUG < 9990 And auxUG > -1 Then
                FunRetornaUG = auxUG
            Else
                ' 0 selects Item, 1 ItemComodato, and any other value ItemAlugado, the same
                ' mapping the permission check uses.
                If parTpItem = 0 Then 'ITEM
                    sTabela = "Item"
                ElseIf parTpItem = 1 Then 'ITEMCOMODATO
                    sTabela = "ItemComodato"
                Else 'ITEMALUGADO
                    sTabela = "ItemAlugado"
                End If

                sSql = "SELECT UG.cdUnidadeGestora FROM UNIDADEGESTORAxLOCALIZACAO UG"
                sSql = sSql & " INNER JOIN " & sTabela & " I"
                sSql = sSql & " ON UG.cdLocalizacao = I.cdLocalizacao"

                sSql = sSql & " WHERE I.cdItem = " & parCdItem
                sSql = sSql & "   and UG.dtvigencia = (select max (L2.dtvigencia)"
                sSql = sSql & "                        From Localizacao L2"
                sSql = sSql & "                        Where L2.cdLocalReduzido = UG.cdLocalizacao"
                sSql = sSql & "                          AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"


                If supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then
                    If Not Rst.EOF Then
                        ' The first link row decides; -1 stays when the item has no current link
                        ' or the query fails.
                        FunRetornaUG = Rst("CdUnidadeGestora").Value
                    End If
                End If
            End If

        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            If Not Rst Is Nothing Then
                Rst.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Função de retorno da Unidade Gestora através da localização
    ''' </summary>
    ''' <param name="parTpItem">Tipo do item pesquisado (0 - Item; 1 - ItemComodato; 2 - ItemAlugado)</param>
    ''' <param name="parCodigoPlaca">Código/Placa do Item</param>
    ''' <param name="parTpPesquisa">Tipo da pesquisa (0 - Cod.Item; 1 - Placa; 2 - Tombamento; 3 - Cod. Bem)</param>
    ''' <param name="parLocalizacao">Código da localização</param>
    ''' <returns>Integer - Código da unidade gestora</returns>
    Public Function funCarregaUGxItem(parTpItem As Short, parCodigoPlaca As String, parTpPesquisa As Short, parLocalizacao As Short) As Integer
        On Error GoTo Err_Handler

        Dim sdcRst As DAORecordset
        Dim strSql As String
        Dim strTabela As String

        funCarregaUGxItem = -1

        ' Starts with the UG-to-location join, holding the location at its newest vigência not
        ' after today; strSql keeps this prefix before the item join is added.
        glbSql = "SELECT UG.cdUnidadeGestora FROM UNIDADEGESTORAxLOCALIZACAO UG"
        glbSql = glbSql & " INNER JOIN LOCALIZACAO L ON L.cdLocalReduzido = UG.cdLocalizacao"
        glbSql = glbSql & "                    AND L.dtvigencia = (SELECT Max (L2.dtvigencia)"
        glbSql = glbSql & "                                        From Localizacao L2"
        glbSql = glbSql & "                                        Where L2.cdLocalReduzido = L.cdLocalReduzido"
        glbSql = glbSql & "                                          AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"
        strSql = glbSql

        If parTpItem = 0 Then 'Item
            strTabela = "Item"
        ElseIf parTpItem = 1 Then 'Item Comodato
            strTabela = "ItemComodato"
        Else 'Item Alugado
            strTabela = "ItemAlugado"
        End If

        glbSql = strSql & " INNER JOIN " & strTabela & " AS I "
        glbSql = glbSql & " ON I.cdLocalizacao = L.cdLocalReduzido"

        ' Search modes: 0 item code (non-numeric text searches cdItem 0); 1 and -1 plate within
        ' parLocalizacao; 2 tombamento anywhere; 3 asset code within parLocalizacao. This
        ' numbering differs from funRetornaLocalizacaoComPermissao, where 2 is the asset code and
        ' 3 is tombamento.
        If parTpPesquisa = 0 Then 'Codigo
            If VB6Methods.IsNumeric6(Trim(parCodigoPlaca)) Then
                glbSql = glbSql & " WHERE I.cdItem = " & CStr(Val(parCodigoPlaca))
            Else
                glbSql = glbSql & " WHERE I.cdItem = 0"
            End If
        ElseIf parTpPesquisa = 1 Then 'Placa
            glbSql = glbSql & " WHERE I.nrPlaca = '" & Replace(Trim(parCodigoPlaca), "'", "''") & "'"
            glbSql = glbSql & "   AND I.cdLocalizacao = " & parLocalizacao
        ElseIf parTpPesquisa = -1 Then 'Placa
            glbSql = glbSql & " WHERE I.nrPlaca = '" & Replace(Trim(parCodigoPlaca), "'", "''") & "'"
            glbSql = glbSql & "   AND I.cdLocalizacao = " & parLocalizacao
        ElseIf parTpPesquisa = 2 Then 'Tombamento
            glbSql = glbSql & " WHERE I.nrTombamento = '" & Replace(Trim(parCodigoPlaca), "'", "''") & "'"
        ElseIf parTpPesquisa = 3 Then 'Placa Definitiva
            glbSql = glbSql & " WHERE I.cdBemTCEPR = '" & Replace(Trim(parCodigoPlaca), "'", "''") & "'"
            glbSql = glbSql & "   AND I.cdLocalizacao = " & parLocalizacao
        End If
        ' The link must also match the location's newest vigência not after today, like the
        ' Localizacao row above.
        glbSql = glbSql & "  AND UG.dtvigencia = (SELECT Max (L2.dtvigencia)"
        glbSql = glbSql & "                       From Localizacao L2"
        glbSql = glbSql & "                       Where L2.cdLocalReduzido = UG.cdLocalizacao"
        glbSql = glbSql & "                         AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

        If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, sdcRst) Then
            If Not sdcRst.EOF Then
                ' The first row's UG is returned; -1 stays when nothing matches.
                funCarregaUGxItem = sdcRst("CdUnidadeGestora").Value
            End If
            sdcRst.Close()

            Exit Function
        End If

Err_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Função para carregar a Unidade Gestora por Localização
    ''' </summary>
    ''' <param name="parCdLocalizacao">Código da Locazação</param>
    ''' <returns>Integer - CD Unidade Gestora</returns>
    Public Function funCarregaUGxLocalizacao(parCdLocalizacao As Integer) As Integer
        Dim sdcRst As DAORecordset

        On Error GoTo Err_Handler

        funCarregaUGxLocalizacao = -1

        ' Uses the same current-vigência rule on both the location and the link. It returns -1
        ' when the location has no current UG and also after an error.
        glbSql = "SELECT UG.cdUnidadeGestora FROM UNIDADEGESTORAxLOCALIZACAO UG"
        glbSql = glbSql & " INNER JOIN LOCALIZACAO L ON L.cdLocalReduzido = UG.cdLocalizacao"
        glbSql = glbSql & "                    AND L.dtvigencia = (SELECT Max (L2.dtvigencia)"
        glbSql = glbSql & "                                        From Localizacao L2"
        glbSql = glbSql & "                                        Where L2.cdLocalReduzido = L.cdLocalReduzido"
        glbSql = glbSql & "                                          AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"
        glbSql = glbSql & " WHERE L.cdLocalReduzido = " & parCdLocalizacao
        glbSql = glbSql & "   AND UG.dtvigencia = (SELECT Max (L2.dtvigencia)"
        glbSql = glbSql & "                        From Localizacao L2"
        glbSql = glbSql & "                        Where L2.cdLocalReduzido = UG.cdLocalizacao"
        glbSql = glbSql & "                          AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

        If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, sdcRst) Then
            If Not sdcRst.EOF Then
                funCarregaUGxLocalizacao = sdcRst("CdUnidadeGestora").Value
            End If
            sdcRst.Close()

            Exit Function
        End If

Err_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Retorna todas as localizações de uma determinada Unidade Gestora em que o usuário tem permissão de visualização
    ''' </summary>
    ''' <returns>String - Retorna as cd das localizações da UG em que o usuário tem permissão</returns>
    Public Function FunRetornaLocalizacoesQueUsuarioTemPermissao() As String
        Dim strSql As String

        Try
            ' Does not run a query: it returns the SELECT text listing the current user's
            ' permitted locations, for the caller to run or embed.
            strSql = "SELECT UG.cdLocalizacao FROM UNIDADEGESTORAxLOCALIZACAO UG"
            strSql = strSql & " INNER JOIN PERMISSAOUSUARIOxUG P ON UG.cdUnidadeGestora = P.cdUnidadeGestora"
            strSql = strSql & " WHERE P.InPossuiPermissao = -1 AND P.cdUsuario = " & glbCdUsuario

            strSql = strSql & "   AND UG.dtvigencia = (SELECT Max (L2.dtvigencia)"
            strSql = strSql & "                        From Localizacao L2"
            strSql = strSql & "                        Where L2.cdLocalReduzido = UG.cdLocalizacao"
            strSql = strSql & "                          AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"

            FunRetornaLocalizacoesQueUsuarioTemPermissao = strSql

        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Retorna as localizações de uma determinada Unidade Gestora
    ''' </summary>
    ''' <param name="parUg">Integer - Codigo da Unidade Gestora</param>
    ''' <returns>
    ''' String - Retorna o código da localização da Unidade Gestora 
    ''' </returns>
    Public Function FunRetornaLocalizacoesUG(parUg As Short) As String
        Dim strSql As String

        Try

            ' Returns SQL text rather than codes: the current-vigência locations of parUg, ready
            ' to be run or embedded by the caller.
            strSql = "SELECT UG.cdLocalizacao FROM UNIDADEGESTORAxLOCALIZACAO UG " & _
                    " WHERE UG.cdUnidadeGestora = " & parUg
            strSql = strSql & "   AND UG.dtvigencia = (SELECT Max (L2.dtvigencia)"
            strSql = strSql & "                        From Localizacao L2"
            strSql = strSql & "                        Where L2.cdLocalReduzido = UG.cdLocalizacao"
            strSql = strSql & "                          AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")"
            FunRetornaLocalizacoesUG = strSql

        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Função responsavel por consistir o codigo da Unidade Gestora
    ''' </summary>
    ''' <param name="parUnidadeGestora">Código da Unidade Gestora</param>
    ''' <param name="parPermiteConsolidada">Indica se permite Unidade Gestora consolidada</param>
    ''' <returns>Booleano - OK</returns>
    Public Function funValidaUnidadeGestora(parUnidadeGestora As Integer, parPermiteConsolidada As Boolean) As Boolean
        Dim rstValida As DAORecordset

        funValidaUnidadeGestora = False

        Try
            ' Existence is checked against any UNIDADEGESTORA row with the code, whatever its
            ' vigência.
            glbSql = "SELECT cdUnidadeGestora FROM UNIDADEGESTORA "
            glbSql = glbSql & " WHERE cdUnidadeGestora = " & parUnidadeGestora
            If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstValida) Then
                If rstValida.EOF Then
                    supSMsgBox("Unidade Gestora não cadastrada.", vbExclamation)
                    ' GoTo SAIR leaves through Exit Function inside the Try, so Finally still
                    ' closes the recordset.
                    GoTo SAIR
                End If

                ' Codes of 9990 and above are the ones this check reports as consolidated; they
                ' pass only when parPermiteConsolidada is True.
                If parUnidadeGestora >= 9990 And Not parPermiteConsolidada Then
                    supSMsgBox("Não é permitido informar uma Unidade Gestora consolidada.", vbExclamation)
                    GoTo SAIR
                End If
                funValidaUnidadeGestora = True
            End If

SAIR:
            Exit Function
        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            If Not rstValida Is Nothing Then
                rstValida.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Função que retorna um campo com sequencia da Placa Unica
    ''' </summary>
    ''' <returns>String - Código das unidades gestoras  de placa</returns>
    Public Function fugRetornaUGsSequenciaPlacaAdmDireta() As String
        Dim rst As DAORecordset

        Try
            Dim sCdUgs As String = ""
            Dim strAuxUGs As String = ""

            ' Both strings are reset to Nothing, so a failed query returns Nothing rather than an
            ' empty string.
            strAuxUGs = Nothing
            sCdUgs = Nothing


            ' Uses supConsultaSQL with only the ODBC handle, unlike the supCreateRecordset calls
            ' elsewhere. UGs of 9990 and above are left out by the inner SELECT.
            If supConsultaSQL("SELECT UG.cdUnidadeGestora, P.idSequenciaPropria, UG.idTipoInstituicao " & _
                               "  FROM PARAMETROSUGPLACA P" & _
                               " INNER JOIN (SELECT DISTINCT cdUnidadeGestora,idTipoInstituicao FROM UnidadeGestora WHERE cdUnidadeGestora < 9990) AS UG" & _
                               "    ON UG.cdUnidadeGestora = P.cdUnidadeGestora", 0, glbDataBaseODBC, rst) Then

                While Not rst.EOF

                    ' Same group rule as the plate checks: a UG with 'N', or of type 1, joins the
                    ' list, e.g. "3,4".
                    If rst("IdSequenciaPropria").Value = "N" Or _
                            rst("idTipoInstituicao").Value = 1 Then
                        sCdUgs = sCdUgs & rst("CdUnidadeGestora").Value & ","
                    End If

                    rst.MoveNext()
                End While

                rst.Close()
                ' Drops the trailing comma left by the loop.
                strAuxUGs = Left(sCdUgs, VB6Methods.Len6(sCdUgs) - 1)
            End If
            fugRetornaUGsSequenciaPlacaAdmDireta = strAuxUGs
        Catch excAux As Exception ' erro de sistema
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Verifica se o número de placa é existente na unidade gestora informada
    ''' </summary>
    ''' <param name="parBaixadoOK">Considerar itens baixados</param>
    ''' <param name="parNrPlaca">Número da placa</param>
    ''' <param name="parcdUG">Código da 
    ''' unidade gestora</param>
    ''' <returns>Booleano - True possui placa / False não existe placa cadastrada</returns>
    Public Function fugExisteNrPlacaPorUG(parBaixadoOK As Boolean, parNrPlaca As String, parcdUG As Integer) As Boolean
        Dim rstItens As DAORecordset
        Dim rstParUG As DAORecordset

        On Error GoTo Error_Handler
        Dim byteAdmDireta As Boolean
        byteAdmDireta = False
        Dim sUGs As String
        sUGs = ""
        Dim sdcUG As String
        ' Applies the same scope rule as fugExisteNrPlacaUG, but for a UG given directly instead
        ' of one found through a location.
        sdcUG = "SELECT PARAMETROSUGPLACA.*,idTipoInstituicao FROM PARAMETROSUGPLACA "
        sdcUG = sdcUG & "INNER JOIN UnidadeGestora"
        sdcUG = sdcUG & "        ON UnidadeGestora.cdUnidadeGestora = PARAMETROSUGPLACA.cdUnidadeGestora"

        fugExisteNrPlacaPorUG = False

        If supCreateRecordset(sdcUG, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstItens) Then

            While Not rstItens.EOF
                If rstItens("CdUnidadeGestora").Value = parcdUG And _
                    rstItens("idTipoInstituicao").Value <> 1 And _
                    rstItens("IdSequenciaPropria").Value = "S" Then
                    byteAdmDireta = True
                End If

                If rstItens("IdSequenciaPropria").Value = "N" Or _
                    rstItens("idTipoInstituicao").Value = 1 Then
                    sUGs = sUGs & rstItens("CdUnidadeGestora").Value & ","
                End If
                rstItens.MoveNext()
            End While

            rstItens.Close()

            If byteAdmDireta Then
                ' When the UG keeps its own sequence, only that UG is searched.
                sUGs = parcdUG
            Else
                sUGs = Left(sUGs, VB6Methods.Len6(sUGs) - 1)
            End If

            Dim i_Contador As Short
            Dim sTABELAITEM As String
            sdcUG = ""

            For i_Contador = 1 To 3
                Select Case i_Contador
                    Case 1
                        sTABELAITEM = "ITEM"
                    Case 2
                        sTABELAITEM = "ITEMCOMODATO"
                    Case 3
                        sTABELAITEM = "ITEMALUGADO"
                End Select

                ' Each pass adds one table's SELECT; matches count only for items with stItem 'N'.
                sdcUG = sdcUG & "SELECT NrPlaca,L.cdUnidadegestora "
                sdcUG = sdcUG & "  FROM " & sTABELAITEM & " I INNER JOIN LOCALIZACAO L"
                sdcUG = sdcUG & "    ON I.cdLocalizacao = L.cdLocalReduzido"
                sdcUG = sdcUG & " WHERE L.cdUnidadegestora IN (" & sUGs & ")"

                sdcUG = sdcUG & "   AND I.nrPlaca  = " & fugAjustaCampoSQL(parNrPlaca, enuContainerDataType.suByte, False)

                sdcUG = sdcUG & "   AND I.stItem = 'N'"
                If i_Contador < 3 Then
                    ' UNION separates the table branches, with none after the third.
                    sdcUG = sdcUG & " UNION "
                End If
            Next i_Contador

            If supCreateRecordset(sdcUG, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstParUG) Then
                If Not rstParUG.EOF Then
                    fugExisteNrPlacaPorUG = True
                End If
                rstParUG.Close()
                Exit Function
            End If
        End If

Error_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function
    ''' <summary>
    ''' Retorna a descrição da UG através das localizações da UG
    ''' </summary>
    ''' <param name="parCdLocalizacao"> Código da Localização</param>
    ''' <returns>String - Descrição da Unidade Gestora</returns>
    Public Function FunRetornaDescricaoUGPelaLocalizacao(parCdLocalizacao As Short) As String
        Dim RstUG As DAORecordset
        ' Returns the description of the location's current UG from the newest UNIDADEGESTORA
        ' version, with no limit to today. When nothing is found or the query fails, the String
        ' result is Nothing. With no handler, exceptions reach the caller.
        If supCreateRecordset( _
                                      "SELECT DSUNIDADEGESTORA" & _
                                      " FROM UNIDADEGESTORA UG" & _
                                      " INNER JOIN UNIDADEGESTORAxLOCALIZACAO UGL ON UG.CdUnidadeGestora = UGL.CdUnidadeGestora" & _
                                      "                                          AND UGL.dtvigencia = (SELECT Max (L2.dtvigencia)" & _
                                      "                                                                From Localizacao L2" & _
                                      "                                                                Where L2.cdLocalReduzido = UGL.cdLocalizacao" & _
                                      "                                                                  AND L2.dtvigencia <= " & supRetornaDataSQL(Today) & ")" & _
                                      " WHERE UGL.CDLocalizacao = " & parCdLocalizacao & _
                                      "   AND UG.dtVigencia = (SELECT MAX(U.dtVigencia) " & _
                                      "                        FROM UNIDADEGESTORA U " & _
                                      "                        WHERE U.cdUnidadeGestora = UG.cdUnidadeGestora)", 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, RstUG) Then

            If Not RstUG.EOF Then
                FunRetornaDescricaoUGPelaLocalizacao = RstUG("dsUnidadeGestora").Value
            End If
            RstUG.Close()
        End If

    End Function
    ''' <summary>
    ''' Retorna o código da Unidade gestora do item, usada para inventários
    ''' </summary>
    ''' <param name="CdItem">Código do Item</param>
    ''' <returns>Integer - Código da Unidade Gestora</returns>
    Public Function funCarregaUGInventario(ByVal CdItem As Integer) As Integer
        Dim Rst As DAORecordset
        Dim UnidadeGestora As Integer = 0
        Try
            ' Reads only the ITEM table and takes cdUnidadeGestora from Localizacao with no
            ' vigência filter, so the first matching location row decides; 0 is returned when
            ' nothing is found.
            glbSql = "Select cdUnidadeGestora From Localizacao l JOIN Item i ON(i.cdLocalizacao = l.cdLocalReduzido) where i.cdItem = " & CdItem
            If supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, Rst) Then
                If Not Rst.EOF Then
                    UnidadeGestora = Rst("CdUnidadeGestora").Value
                    Rst.Close()
                End If
            End If
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
        Return UnidadeGestora
    End Function

    ''' <summary>
    ''' Função que realiza a carga dos usuários e UG que ele tem permissão, conforme o grupo que ele pertence
    ''' </summary>
    Public Sub sugVerificaNovoUsuarioXPermissaoUG()
        Dim rstUsuarios As DAORecordset
        Dim rstUgs As DAORecordset
        Dim rstExcedentes As DAORecordset

        On Error GoTo Err_Handler

        Dim usuarioNaoCadastrados As String
        usuarioNaoCadastrados = ""

        ' The inserts for new users and the delete of orphaned permission rows run in one
        ' transaction, which is committed at the end.
        SULibrary.modSUSQL.supBeginTrans()

        'RECUPERA OS USUÁRIOS QUE NÃO EXISTEM ENTRADAS NA TABELA PermissaoUsuarioxUG
        glbSql = "select U.cdusuario, (select top 1 G1.inAdministrador"
        glbSql = glbSql & "            from GrupoUsuarios G1"
        glbSql = glbSql & "            inner join grupousuarios_usuario G2 on G2.cdGrupoUsuarios = G1.cdGrupoUsuarios"
        glbSql = glbSql & "                                               and G2.cdUsuario = U.CdUsuario) as inAdministrador"
        glbSql = glbSql & " from Usuario U"
        glbSql = glbSql & " where not exists (select * from PermissaoUsuarioxUG"
        glbSql = glbSql & "                   where PermissaoUsuarioxUG.cdUsuario  = U.CdUsuario)"
        glbSql = glbSql & " order by U.CdUsuario"

        If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstUsuarios) Then
            While Not rstUsuarios.EOF

                'CASO NÃO EXISTA UG CADASTRADA PARA O USUÁRIO É REALIZADO A CARGA DAS UGS PARA CADA USUÁRIO
                glbSql = "SELECT DISTINCT(cdUnidadeGestora) FROM UNIDADEGESTORA WHERE cdUnidadeGestora < 9990"
                ' For each such user, one permission row is inserted per UG below 9990.
                If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstUgs) Then
                    While Not rstUgs.EOF
                        glbSql = "INSERT INTO PERMISSAOUSUARIOxUG (cdUnidadeGestora,cdUsuario,inPossuiPermissao,cdUnidadeGestoraPadrao)"
                        glbSql = glbSql & " Values "
                        glbSql = glbSql & " ( " & rstUgs("CdUnidadeGestora").Value
                        glbSql = glbSql & " , " & rstUsuarios("cdUsuario").Value
                        ' Administrators (inAdministrador = -1) get permission on every UG, others
                        ' get rows without permission, and no row is marked as the default UG. The
                        ' Booleans are concatenated as the text True or False.
                        If rstUsuarios("inAdministrador").Value = -1 Then
                            glbSql = glbSql & " , " & True
                        Else
                            glbSql = glbSql & " , " & False
                        End If
                        glbSql = glbSql & " , " & False & ")"

                        ' A failed insert rolls back all rows inserted so far and ends the
                        ' routine.
                        If Not supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbForwardOnly, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                        rstUgs.MoveNext()
                    End While
                    rstUgs.Close()
                Else
                    Exit Sub
                End If


                rstUsuarios.MoveNext()
            End While
            rstUsuarios.Close()
        Else
            Exit Sub
        End If

        ' Then collects the permission rows whose user no longer exists in Usuario.
        glbSql = " SELECT DISTINCT(cdUsuario)"
        glbSql = glbSql & " FROM PERMISSAOUSUARIOxUG"
        glbSql = glbSql & " WHERE  NOT EXISTS(SELECT *"
        glbSql = glbSql & "                   FROM Usuario"
        glbSql = glbSql & "                   WHERE  USUARIO.CdUsuario = PERMISSAOUSUARIOxUG.cdUsuario)"
        If supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstExcedentes) Then
            If Not rstExcedentes.EOF Then
                While Not rstExcedentes.EOF
                    usuarioNaoCadastrados = usuarioNaoCadastrados & rstExcedentes("cdUsuario").Value & ","
                    rstExcedentes.MoveNext()
                End While

                rstExcedentes.Close()

                ' The list is non-empty here because at least one row was read; this drops its
                ' trailing comma.
                usuarioNaoCadastrados = Left(usuarioNaoCadastrados, VB6Methods.Len6(usuarioNaoCadastrados) - 1)

                ' Deletes every orphaned user's rows in a single statement.
                glbSql = "DELETE PERMISSAOUSUARIOxUG WHERE cdUsuario IN (" & usuarioNaoCadastrados & ")"
                If Not supCreateRecordset(glbSql, 0, glbDatabase, glbDataBaseODBC, dbForwardOnly, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            End If

        Else
            supRollback()
            Exit Sub
        End If
        ' Reached only when both phases succeeded.
        SULibrary.modSUSQL.supCommitTrans()
        Exit Sub
Err_Handler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Função que fará a verificação se o usário é admistrador e atualizará as permissões na tabela PERMISSAOUSUARIOxUG conforme o grupo dele
    ''' </summary>
    Public Sub subAtualizaPermissaoUGUsuarioAdministrador()
        Dim rst As DAORecordset

        On Error GoTo Error_Handler

        'Recupera todos os usuarios que estão na tabela de Usuario_Grupos e que são administradores
        'conforme a propriedade do grupo
        'e verificando  que nenhuma unidae gestora esta habilita a ser acessa, pois significa que não foi baixado o
        'script respostável por habilitar as permissiões de acesso as unidades gestoras para estes
        'usuários administradores, que ao migrar do sistema, os mesmos para o ACSLer não teve privilégios
        'concendidos a univade gestora ao ingressar no sistema. Sendo assim, é neste momento que faremos este
        'procedimento para resolver este problema não comum (quando não é baixado e executado o script)


        If supCreateRecordset( _
            "SELECT DISTINCT GU.cdUsuario FROM GrupoUsuarios_Usuario GU" & _
            " INNER JOIN GRUPOUSUARIOS G ON GU.cdGrupoUsuarios = G.cdGrupoUsuarios" & _
            " INNER JOIN PERMISSAOUSUARIOxUG P ON P.cdUsuario = GU.cdUsuario" & _
            " WHERE G.inAdministrador = -1" & _
            "   AND P.InPossuiPermissao = 0", 0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rst) Then

            'Enquanto houver usuarios administradores e deseja ser atualizado em sua primeira entrada
            'na tabela de UnidadeGestoraX, são inseridos os dados de todas as UGS
            If Not rst.EOF Then
                ' For each administrator with at least one denied UG, one UPDATE switches all of
                ' that user's denied rows to -1.
                While Not rst.EOF
                    'Adiciona todas as unidades gestores existente através de uma sql para esses usuários.
                    '---------------------------------------------------------------------------------------
                    If Not supCreateRecordset("UPDATE PERMISSAOUSUARIOxUG SET InPossuiPermissao = -1" & _
                                              " WHERE cdUsuario = " & rst("cdUsuario").Value & _
                                              "   AND InPossuiPermissao = 0", _
                                        0, glbDatabase, glbDataBaseODBC, dbForwardOnly, glbPlataforma) Then
                        GoTo Error_Handler
                    End If
                    '---------------------------------------------------------------------------------------
                    rst.MoveNext()
                End While
            End If

            rst.Close()

            Exit Sub

        End If

Error_Handler:
        ' Any failure rolls back, reports the error and then ends the application through
        ' supEncerraAplicacao.
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        supEncerraAplicacao()

    End Sub

    ''' <summary>
    ''' retorna a unidade gestora integrada com a Contabilidade
    ''' </summary>
    ''' <param name="parDtAno">Código Ano de exercício</param>
    ''' <returns>Short - Cod. UG</returns>
    Public Function funRetornaUGIntegrada(parDtAno As Short) As Short
        Try
            funRetornaUGIntegrada = -1

            ' Scans glbMtzIntegracaoPPCP from index 1 to its upper bound and returns the first UG
            ' that is both flagged as integrated and active for parDtAno; the result is -1 when no
            ' entry matches.
            For iCont As Short = 1 To VB6ArrayMethods.UBound6(glbMtzIntegracaoPPCP, 1)
                If glbMtzIntegracaoPPCP(iCont).InIntegrado = True And glbMtzIntegracaoPPCP(iCont).InIntegracaoAtiva = True And _
                    glbMtzIntegracaoPPCP(iCont).AnoExercicio = parDtAno Then
                    funRetornaUGIntegrada = glbMtzIntegracaoPPCP(iCont).CdUG

                    Exit For
                End If
            Next

        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Função que retorna o código da Unidade Gestora de Administração Direta ativa, conforme o exercício
    ''' </summary>
    ''' <returns>UG</returns>
    Public Function funRetornaUGAdministracaoDireta() As Short
        Try

            ' Rows are ordered by dtVigencia, newest first, so supValorSQL reads cdUnidadeGestora
            ' from the newest version of a type-1 UG below 9990 with idSituacao 0.
            funRetornaUGAdministracaoDireta = supValorSQL(" SELECT DISTINCT cdUnidadeGestora, dtVigencia FROM UNIDADEGESTORA " & _
                                                          " WHERE idTipoInstituicao = " & 1 & _
                                                          "   AND cdUnidadeGestora < 9990 " & _
                                                          "   AND idSituacao = 0 " & _
                                                          "   ORDER BY dtVigencia DESC ", 0, glbDataBaseODBC, "cdUnidadeGestora", -1)

        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ' After an exception the result is 0.
            funRetornaUGAdministracaoDireta = 0
        End Try
    End Function

    ''' <summary>
    ''' Função que retorna a Unidade Gestora Padrão, conforme permissões na tabela PermissaoUsuarioxUG
    ''' </summary>
    ''' <returns>Short - Retorna UG padrão</returns>
    Public Function funRetornaUGPadraoUsuario() As Short
        Dim rstUg As DAORecordset
        Dim retorno As Integer
        retorno = -1

        Try
            ' Reads the current user's UG flagged with cdUnidadeGestoraPadrao = -1. The result is
            ' -1 when there is none, 0 when the query fails, and -1 after an exception; when
            ' several UGs are flagged, the first one returned wins.
            If Not supCreateRecordset(" SELECT DISTINCT cdUnidadeGestora FROM PERMISSAOUSUARIOxUG " & _
                                      " WHERE cdUsuario = " & CStr(glbCdUsuario) & _
                                      "   AND cdUnidadeGestoraPadrao = -1 ", _
                                    0, glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstUg) Then

                funRetornaUGPadraoUsuario = 0

                Exit Function
            End If
            If Not rstUg.EOF Then
                retorno = rstUg("CdUnidadeGestora").Value
            End If

            funRetornaUGPadraoUsuario = retorno


        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            funRetornaUGPadraoUsuario = -1
        Finally
            If Not rstUg Is Nothing Then
                rstUg.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Checks a UG typed into a field in order: non-empty, permitted for the current user, active
    ''' for integration, and below 9990. It stops at the first failed check and returns False.
    ''' </summary>
    Public Function funTrataSaidaColunaUG(ByVal parUg As String) As Boolean
        Try
            'Primeiramente valida se o campo possui o preenchimento obrigatório
            If VB6Methods.Len6(parUg) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                funTrataSaidaColunaUG = False
                Exit Function
            End If

            If Not fugValidaPermissaoUG(glbCdUsuario, Val(parUg), True) Then
                funTrataSaidaColunaUG = False
                Exit Function
            End If
            'Verifica se a unidade gestora está ativa para integração com o PPCP
            If Not fugValidaUGAtiva(Val(parUg), True) Then
                funTrataSaidaColunaUG = False
                Exit Function
            End If

            ' parUg is a String compared with a number, so the text is converted; non-numeric text
            ' raises an exception, which the Catch reports before returning False.
            If parUg >= 9990 Then
                supSMsgBox("Não é permitido informar uma Unidade Gestora consolidada para Movimentações.", vbExclamation)
                funTrataSaidaColunaUG = False
                Exit Function
            End If

            funTrataSaidaColunaUG = True
        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            funTrataSaidaColunaUG = False
        End Try
    End Function
    ''' <summary>
    ''' Função que realiza a carga da Unidade Gestora e Descrição da mesma, no ínicio das telas de movimentações
    ''' </summary>
    ''' <param name="parUg">Mascara de Unidade Gestora que será carregada</param>
    Public Sub subCarregaCampoUG(parUg As ISUMask)
        Dim cdUgPadrao As Short
        Try
            ' Fills the mask with the user's default UG and its description. When the default is
            ' -1 the field is left as it was; a failed lookup returns 0, which passes this test
            ' and is written to the field.
            cdUgPadrao = funRetornaUGPadraoUsuario()
            If cdUgPadrao <> -1 Then
                parUg.Text = cdUgPadrao

                parUg.Description = FunRetornaDsUnidadeGestora(parUg.Text, True, #12/30/1899#)
            End If

        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Função que é responsavel por validar o preenchimento obrigatorio e correto da UG na tela de rotinas de movimentação
    ''' </summary>
    Public Function funCampoUGPreenchido(parMaskUG As ISUMask) As Boolean
        ' Empty field: supCampoPreenchido is called and False is returned.
        If parMaskUG.Text = "" Then
            supCampoPreenchido(parMaskUG)

            funCampoUGPreenchido = False
        Else
            ' An inactive UG keeps the field enabled and sends focus back to it; a valid UG
            ' disables the field and returns True.
            If Not fugValidaUGAtiva(parMaskUG.Text, True) Then
                parMaskUG.Enabled = True
                supVoltaCampo(parMaskUG)

                funCampoUGPreenchido = False
            Else
                parMaskUG.Enabled = False

                funCampoUGPreenchido = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Função que retornará a unidade gestora da conta contábil
    ''' </summary>
    ''' <param name="parCdContaContabil">Código da Conta Contábil</param>
    ''' <param name="parAnoExercicio">Ano do exercicio</param>
    Public Function funRetornaUGContaContabil(ByVal parCdContaContabil As Integer, _
                                              ByVal parAnoExercicio As Short) As Integer
        Dim rstUg As DAORecordset
        funRetornaUGContaContabil = -1

        glbSql = "SELECT cdUnidadeGestora from ContaContabil "
        glbSql = glbSql & " WHERE AnoExercicio = " & parAnoExercicio
        glbSql = glbSql & " AND CdContaContabil = " & parCdContaContabil
        ' Returns -1 when the account does not exist for that year. With no handler, exceptions
        ' reach the caller.
        If supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstUg) Then
            If Not rstUg.EOF Then
                funRetornaUGContaContabil = rstUg("CdUnidadeGestora").Value
            End If
            rstUg.Close()
        End If
    End Function

    ''' <summary>
    ''' Função responsavel por validar o relacionamento do código da placa selecionada com a Localização informada
    ''' </summary>
    ''' <param name="parTpItem">Tipo do item (ItemComodato, ItemAlugado ou Item)</param>
    ''' <param name="parPlacaOuCodigo">Código do Item selecionado</param>
    ''' <param name="parNrItemPlaca">Numero ou código do Item</param>
    ''' <param name="parCdLocalizacao">Código do Localização</param>
    ''' <param name="parMensagemRetorno">Mensagens de erro</param>
    ''' <returns>Boolean - Se o código do Item + Localização é relacionado com uma Unidade Gestora Ativa. True - Válido; False - Inválido</returns>
    Public Function fugValidaCodigoPlacaPorLocalizacaoInformada(parTpItem As Short, parPlacaOuCodigo As Short, parNrItemPlaca As String, parCdLocalizacao As Integer, ByRef parMensagemRetorno As String) As Boolean
        Dim sTabela As String
        Dim rstRegistros As DAORecordset
        fugValidaCodigoPlacaPorLocalizacaoInformada = False

        Try
            If parTpItem = 0 Then
                sTabela = "Item"
            ElseIf parTpItem = 1 Then
                sTabela = "ItemComodato"
            Else
                sTabela = "ItemAlugado"
            End If
            'Verifica se o item existe
            glbSql = "SELECT cdItem FROM " & sTabela & " WHERE"
            If parPlacaOuCodigo = 0 Then
                glbSql = glbSql & " cdItem = " & Val(parNrItemPlaca)
            ElseIf parPlacaOuCodigo = 1 Then
                glbSql = glbSql & " nrPlaca = """ & supDuplicaAspas(Trim(parNrItemPlaca)) & """"
            ElseIf parPlacaOuCodigo = 2 Then
                glbSql = glbSql & " cdBemTCEPR = """ & supDuplicaAspas(Trim(parNrItemPlaca)) & """"
            ElseIf parPlacaOuCodigo = 3 Then
                glbSql = glbSql & " nrTombamento = """ & supDuplicaAspas(Trim(parNrItemPlaca)) & """"
            End If
            ' A failed query returns False and leaves parMensagemRetorno unchanged.
            If Not supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstRegistros) Then
                Exit Function
            End If
            'Se não encontrar o código ou NrPlaca, o Item não existe.
            If rstRegistros.EOF Then
                parMensagemRetorno = "Item não cadastrado."
                Exit Function
            End If
            'Verifica se o Item até então encontrado está Instalado;
            glbSql = "SELECT I.stItem, I.cdItem FROM " & sTabela & " I"
            glbSql = glbSql & " WHERE I.cdLocalizacao = " & parCdLocalizacao
            If parPlacaOuCodigo = 0 Then
                glbSql = glbSql & " AND I.cdItem = " & Val(parNrItemPlaca)
            ElseIf parPlacaOuCodigo = 1 Then
                glbSql = glbSql & " AND I.nrPlaca = """ & supDuplicaAspas(Trim(parNrItemPlaca)) & """"
            ElseIf parPlacaOuCodigo = 2 Then
                glbSql = glbSql & " AND I.cdBemTCEPR = """ & supDuplicaAspas(Trim(parNrItemPlaca)) & """"
            ElseIf parPlacaOuCodigo = 3 Then
                glbSql = glbSql & " AND I.nrTombamento = """ & supDuplicaAspas(Trim(parNrItemPlaca)) & """"
            End If

            ' rstRegistros is reassigned to the second query, so Finally closes only that
            ' recordset.
            If Not supCreateRecordset(glbSql, , glbDatabase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rstRegistros) Then
                Exit Function
            End If

            'Se o Item não foi encontrado, não está Instalado e deve ser inválido.
            If rstRegistros.EOF Then
                parMensagemRetorno = "Este item não está ligado à Localização informada."
                Exit Function
            End If

            ' Reached only when the item exists and is at the given location.
            fugValidaCodigoPlacaPorLocalizacaoInformada = True

        Catch excAux As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            If Not rstRegistros Is Nothing Then
                rstRegistros.Close()
            End If
        End Try
    End Function

End Module
