' Loads and saves one TIPOITEM row, which ties an item code and item type to a plate number under
' a numeric ID. Grava inserts when ID is zero and then reads back the generated ID; otherwise it
' updates by ID. InicializaPorPlaca finds the rows for a plate across ITEM, ITEMCOMODATO and
' ITEMALUGADO and picks one for the given unit, asking the user to choose when several qualify and
' then loading the choice through InicializaPorCodigo. Both loaders fill the same four fields that
' the properties expose.
Imports [AS].Comum.modXLIB
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clsTipoItem

    ''' <summary>
    ''' Zero marks an unsaved record, and Grava uses it to choose INSERT over UPDATE.
    ''' </summary>
    Dim glfID As Integer
    Dim glfCdItem As Integer
    Dim glftpItem As Short
    Dim glfNrPlaca As String = ""

    Public Property ID() As Integer
        Get
            ID = glfID
        End Get
        Set(ByVal value As Integer)
            glfID = value
        End Set
    End Property

    Public Property CdItem() As Integer
        Get
            CdItem = glfCdItem
        End Get
        Set(ByVal value As Integer)
            glfCdItem = value
        End Set
    End Property

    Public Property tpItem() As Short
        Get
            tpItem = glftpItem
        End Get
        Set(ByVal value As Short)
            glftpItem = value
        End Set
    End Property

    Public Property nrPlaca() As String
        Get
            nrPlaca = glfNrPlaca
        End Get
        Set(ByVal value As String)
            glfNrPlaca = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only after the statement has run. On a failed execution or an exception it
    ''' stays False, and glfID changes only after a successful insert.
    ''' </summary>
    Public Function Grava() As Boolean
        Dim StrSQL As String
        Grava = False
        Try

            If glfID = 0 Then

                StrSQL += " INSERT INTO TIPOITEM("
                StrSQL += " cdItem,"
                StrSQL += " tpItem,"
                StrSQL += " nrPlaca)"

                StrSQL += " VALUES ("
                StrSQL += glfCdItem & ","
                StrSQL += glftpItem & ","
                ' Only nrPlaca goes through fugAjustaCampoSQL; the numeric fields are concatenated
                ' as they are.
                StrSQL += fugAjustaCampoSQL(glfNrPlaca, enuContainerDataType.DataType_String, False) & ") "

                If Not supExecutaSQL(StrSQL) Then Exit Function

                ' Keeping the new ID means a second Grava on the same object updates this row
                ' instead of inserting another one.
                glfID = fugRetornaId("ID")

            Else
                StrSQL += " UPDATE TIPOITEM SET"
                StrSQL += " cdItem = " & glfCdItem & ","
                StrSQL += " tpItem = " & glftpItem & ","
                StrSQL += " nrPlaca = " & fugAjustaCampoSQL(glfNrPlaca, enuContainerDataType.DataType_String, False)
                StrSQL += " WHERE ID = " & (glfID)

                If Not supExecutaSQL(StrSQL) Then Exit Function
            End If

            Grava = True
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the plate query yields rows and no branch below exits early. When no rows
    ''' match it returns False and leaves pMensagem untouched, so callers cannot rely on a message
    ''' to explain every failure. A pCdUnidadeGestora of 9990 or more matches rows of every unit.
    ''' </summary>
    Public Function InicializaPorPlaca(ByVal pNrPlaca As String, ByVal pDtMovimento As Date, ByRef pMensagem As String, ByVal pTipoItemConsulta As Short,
        ByVal pTipoItemValidacao As Short, ByVal pCdUnidadeGestora As Short, ByVal pTipoOperacaoForm As modPPComum.enumTipoOperacaoForm) As Boolean

        Dim rns As DAORecordset
        InicializaPorPlaca = False
        Dim contador As Short
        Dim req As New clsParametrosUGPlaca
        Dim Item As New clsItem
        Dim Unid As New clsUnidadeGestora
        Try
            Dim strSQL As String = vbNullString
            strSQL += " SELECT TI.CDItem,"
            strSQL += "     TI.nrPlaca,"
            strSQL += "     TI.tpItem,"
            strSQL += "     TI.ID,"
            strSQL += "     L.cdUnidadeGestora,"
            strSQL += "     stItem"
            strSQL += "  FROM TIPOITEM TI"
            ' The derived table tags each source table with its enuTipoMovimentacao value, so the
            ' join on tpItem takes the row from the table that matches the TIPOITEM type.
            strSQL += " INNER JOIN (SELECT " & CType(enuTipoMovimentacao.Item, String) & " AS tpItem, cditem, cdLocalizacao, stItem FROM ITEM UNION "
            strSQL += "             SELECT " & CType(enuTipoMovimentacao.Comodato, String) & "  AS tpItem, cditem, cdLocalizacao, stItem FROM ITEMCOMODATO UNION"
            strSQL += "             SELECT " & CType(enuTipoMovimentacao.Alugado, String) & "  AS tpItem, cditem, cdLocalizacao, stItem FROM ITEMALUGADO) AS I"
            strSQL += "    ON I.cdItem = TI.cdItem"
            strSQL += "   AND I.tpItem = TI.tpItem"
            strSQL += " INNER JOIN Localizacao L ON I.cdLocalizacao = L.cdLocalReduzido"
            ' Only the localization version with the latest dtVigencia for each reduced code is
            ' joined, so a location's history does not multiply the rows.
            strSQL += "                         AND L.dtVigencia = (select max(l2.dtvigencia)"
            strSQL += "                                             from localizacao l2"
            strSQL += "                                             where l2.cdLocalReduzido = l.cdLocalReduzido)"
            ' The subquery returns the plate only when MovimentoPlaca holds a movement for it
            ' dated on or before pDtMovimento; without such a movement the WHERE matches nothing.
            strSQL += " WHERE TI.nrPlaca = ("
            strSQL += "           SELECT T1.nrPlaca "
            strSQL += "           FROM MovimentoPlaca T1 "
            strSQL += "           WHERE T1.ChMovimento = ( "
            strSQL += "                SELECT Max(T2.ChMovimento) "
            strSQL += "                FROM MovimentoPlaca T2 "
            strSQL += "                WHERE T2.NrPlaca = " & fugAjustaCampoSQL(pNrPlaca, enuContainerDataType.DataType_String, False)
            strSQL += "                  AND T2.DtMovimento <= " & fugAjustaCampoSQL(pDtMovimento, enuContainerDataType.DataType_Date, False)
            strSQL += "           ) "
            strSQL += "     ) "
            If pTipoItemConsulta <> enuTipoMovimentacao.Todos Then
                strSQL += " AND TI.tpItem = " & CType(pTipoItemConsulta, String)
            End If

            If Not supConsultaSQL(strSQL, 0, glbDataBaseODBC, rns) Then Exit Function
            If Not rns.EOF Then
                ' Ambiguity check: a row counts when its unit matches (or the unit argument is
                ' 9990 or more) and its type equals pTipoItemValidacao, with any type passing when
                ' that argument is 5. For example, two rows of the same unit and type give
                ' contador 2, and the user is asked to choose.
                If rns.RecordCount > 1 Then
                    contador = 0
                    rns.MoveFirst()
                    Do While Not rns.EOF
                        If pCdUnidadeGestora >= 9990 Or CShort(rns("cdUnidadeGestora").Value) = pCdUnidadeGestora Then
                            If (CType(rns("tpItem").Value, Short) = pTipoItemValidacao) Or (pTipoItemValidacao = 5) Then
                                contador += 1
                            End If
                        End If
                        rns.MoveNext()
                    Loop
                    If contador > 1 Then
                        supSMsgBox("A placa informada está registrada para mais de um item. Selecione qual destes itens deseja informar.", vbExclamation)
                        funConsultaCodigoPlacaPorUnidadeGestoraNovo(105, pTipoItemConsulta, 0, pCdUnidadeGestora,
                            True, Today, modPPComum.enumItemAtivoBaixado.OpcaoTodos, 0, 0, pNrPlaca, "", #1/1/1900#, #1/1/1900#, "", False)
                        ' glbItemSelect is non-empty when the user picked an item in the search
                        ' screen. The value taken through supRetiraRetorno is loaded by code, and
                        ' that call's result becomes this method's result.
                        If glbItemSelect <> "" Then
                            rns.Close()
                            InicializaPorPlaca = InicializaPorCodigo(supRetiraRetorno())
                            Exit Function
                        Else
                            pMensagem = "Não foi selecionado o item a ser carregado."
                            rns.Close()
                            Exit Function
                        End If
                    End If
                End If

                ' This first pass keeps the last matching row whose stItem is N, because later
                ' matches overwrite earlier ones.
                rns.MoveFirst()
                Do While Not rns.EOF
                    If (pCdUnidadeGestora >= 9990 Or CShort(rns("cdUnidadeGestora").Value) = pCdUnidadeGestora) And rns("StItem").Value = "N" Then
                        Me.glfCdItem = CInt(rns("CDItem").Value)
                        Me.glfNrPlaca = rns("nrPlaca").Value
                        Me.glftpItem = CType(rns("TPItem").Value, Short)
                        Me.glfID = CInt(rns("ID").Value)
                    End If
                    rns.MoveNext()
                Loop

                ' Fallback when no N row matched, signalled by glfCdItem still being zero: it
                ' takes the last row of the unit whatever its stItem.
                If Me.glfCdItem = 0 And rns.RecordCount > 0 Then
                    rns.MoveFirst()
                    Do While Not rns.EOF
                        If pCdUnidadeGestora >= 9990 Or CShort(rns("cdUnidadeGestora").Value) = pCdUnidadeGestora Then
                            Me.glfCdItem = CInt(rns("CDItem").Value)
                            Me.glfNrPlaca = rns("nrPlaca").Value
                            Me.glftpItem = CType(rns("TPItem").Value, Short)
                            Me.glfID = CInt(rns("ID").Value)
                        End If
                        rns.MoveNext()
                    Loop
                End If

                ' Rows exist but none belong to the unit. In inclusion mode, when the unit's
                ' IdSequenciaPropria is N, a message names the item and unit already using the
                ' plate and the method returns False. In inclusion mode with any other setting it
                ' falls through to True. Outside inclusion mode it reports that the item is not
                ' linked to the unit and returns False.
                If glfCdItem = 0 And rns.RecordCount > 0 Then
                    If pTipoOperacaoForm = modPPComum.enumTipoOperacaoForm.Inclusao Then
                        req.Inicializa(pCdUnidadeGestora)
                        If req.IdSequenciaPropria = "N" Then
                            rns.MoveFirst()
                            Do While Not rns.EOF
                                If rns("stItem").Value = "N" Then
                                    ' The message uses the row's item description and unit
                                    ' description, loaded through clsItem and clsUnidadeGestora at
                                    ' the movement date.
                                    Item.InicializaItem(rns("CdUnidadeGestora").Value, "", rns("CdItem").Value, pDtMovimento, pTipoOperacaoForm)
                                    Unid.Inicializa(rns("CdUnidadeGestora").Value, pDtMovimento)
                                    pMensagem = "Esta placa já está sendo utilizada pelo Item " & Format6(rns("CdItem").Value, "########") & " - " & Item.Item.dsItem &
                                        " na UG " & Format6(rns("CdUnidadeGestora").Value, "0000") & " - " & Unid.Descricao & "."
                                    Item = Nothing
                                    Unid = Nothing
                                End If
                                rns.MoveNext()
                            Loop
                            rns.Close()
                            Exit Function
                        End If
                        req = Nothing
                    Else
                        pMensagem = "Este item não está ligado à Unidade Gestora informada."
                        rns.Close()
                        Exit Function
                    End If

                End If
                InicializaPorPlaca = True
            End If
            rns.Close()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Function

    ''' <summary>
    ''' Loads the first TIPOITEM row for the item code, whatever its type. When no row exists it
    ''' returns False and leaves the fields unchanged.
    ''' </summary>
    Public Function InicializaPorCodigo(ByVal pcdItem As Integer) As Boolean

        Dim rns As DAORecordset
        InicializaPorCodigo = False

        Try
            Dim strSQL As String = vbNullString
            strSQL += " SELECT CDItem,"
            strSQL += " nrPlaca,"
            strSQL += " tpItem,"
            strSQL += " ID"
            strSQL += "  FROM TIPOITEM"
            strSQL += " WHERE CDITEM = " & pcdItem

            If Not supConsultaSQL(strSQL, 0, glbDataBaseODBC, rns) Then Exit Function
            If Not rns.EOF Then
                Me.glfCdItem = CInt(rns("CDItem").Value)
                Me.glfNrPlaca = rns("nrPlaca").Value
                Me.glftpItem = CType(rns("TPItem").Value, Short)
                Me.glfID = CInt(rns("ID").Value)

                rns.Close()

                InicializaPorCodigo = True
                Exit Function
            End If
            rns.Close()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Function

End Class
