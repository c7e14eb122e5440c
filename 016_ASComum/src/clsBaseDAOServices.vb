' Writes and deletes batches of DAO objects. A batch insert builds one multi-row INSERT with
' OUTPUT inserted.* from the items. It sends that INSERT whenever the batch grows too large, and
' once more at the end. For every row the database returns, it copies the hash fields onto a
' scratch instance, sets the returned ID, fills a clsDAO_HASH row and writes all hash rows for
' that batch in a single INSERT. Items are removed from the list as they are added to the SQL.
Imports VBLibrary

Public Class clsBaseDAOServices

    Public Shared Sub ExcluiLote(pMenu As Object, pLista As IEnumerable(Of clsBaseDAO))
        ' An empty list returns without touching the database; otherwise each item deletes itself,
        ' in order, with an empty second argument.
        If pLista.Count = 0 Then Exit Sub

        For Each objTmp In pLista
            objTmp.Exclui(pMenu, "")
        Next
    End Sub

    Public Shared Sub ExcluiLote(pLista As IEnumerable(Of clsBaseDAO))
        ExcluiLote(Nothing, pLista)
    End Sub

    ''' <summary>
    ''' The caller's list is passed through as is and ends up empty, because ExecutaGravaLote
    ''' removes each item as it is processed.
    ''' </summary>
    Public Shared Sub GravaLote(pMenu As Object, pLista As List(Of clsBaseDAO), pInConversao As Boolean)
        ExecutaGravaLote(pMenu, pLista, pInConversao)
    End Sub

    Public Shared Sub GravaLote(pLista As IEnumerable(Of clsBaseDAO))
        ' ToList builds a new list, so the caller's sequence is not emptied by the batch.
        ExecutaGravaLote(Nothing, pLista.ToList, False)
    End Sub

    Private Shared Sub ExecutaGravaLote(pMenu As Object, pLista As List(Of clsBaseDAO), pInConversao As Boolean)

        If pLista.Count = 0 Then Exit Sub

        Dim strCabecalhoInsert As String,
            strNomeTabela As String

        ' Table name and column list come from the first item only, and the header is shared by
        ' every row, so every item must yield the same columns in the same order.
        With pLista.First
            strNomeTabela = .NomeTabela
            strCabecalhoInsert = "INSERT INTO " & strNomeTabela & " (" & .RetornaNomesValoresCampos(True) & ") OUTPUT inserted.* VALUES" & vbCrLf
        End With

        ' A fresh instance of the first item's type is the scratch object for hashing returned
        ' rows; this requires a parameterless constructor.
        Dim objTmp = DirectCast(Activator.CreateInstance(pLista.First.GetType), clsBaseDAO)

        Dim objSQLTmp As New System.Text.StringBuilder
        Dim intI As Integer = 0

        Do While pLista.Count > 0

            If objSQLTmp.Length > 0 Then objSQLTmp.Append(",")
            objSQLTmp.AppendLine(String.Format("({0})", pLista.First.RetornaNomesValoresCampos(False)))

            intI += 1


            ' Checked after each row so a full batch is sent before the next row is appended.
            _validaLoteExecutaInserts(pInConversao, strCabecalhoInsert, strNomeTabela, objSQLTmp,
                                      intI, objTmp)

            pLista.RemoveAt(0)
        Loop

        ' Sends the rows left over after the last flush.
        If objSQLTmp.Length > 0 Then
            Dim strSql = strCabecalhoInsert & objSQLTmp.ToString
            _executaInsertInsertCriaHash(strSql, strNomeTabela, pInConversao, objTmp)
        End If

    End Sub

    Private Shared Sub _validaLoteExecutaInserts(pInConversao As Boolean, pCabecalhoInsert As String, pNomeTabela As String, ByRef pSql As System.Text.StringBuilder, ByRef pI As Integer, pObj As clsBaseDAO)

        ' Flushes once the batch holds more than 999 rows or more than 8000 characters. For
        ' example, the 1000th row makes pI 1000 and 1000 rows are sent, staying within SQL
        ' Server's limit of 1000 rows per VALUES list. The counter and builder are ByRef, so they
        ' are reset for the caller too.
        If pI > 999 Or pSql.Length > 8000 Then
            pI = 0
            Dim strSql = pCabecalhoInsert & pSql.ToString
            _executaInsertInsertCriaHash(strSql, pNomeTabela, pInConversao, pObj)
            pSql.Clear()
        End If
    End Sub

    Private Shared Sub _executaInsertInsertCriaHash(ByRef pSql As String, pNomeTabela As String, pInConversao As Boolean, pObj As clsBaseDAO)

        Dim dbSnp As DAORecordset
        Dim objTmpHash = New System.Text.StringBuilder

        Dim strTmpInsert As String
        Dim objTmp As New clsDAO_HASH
        Dim blnTemLinha As Boolean = False

        ' OUTPUT inserted.* returns each new row, including its generated ID.
        clsSQL.Consulta(pSql, dbSnp, 512)

        Try
            strTmpInsert = "INSERT INTO " & objTmp.NomeTabela & " (" & objTmp.RetornaNomesValoresCampos(True) & ") VALUES "

            Do Until dbSnp.EOF
                objTmp.NOME_TABELA = pNomeTabela
                objTmp.ID_TABELA = CInt(dbSnp("ID").Value)
                objTmp.REGISTRO_CONVERSAO = pInConversao

                _atribuiValoresObjetoFromSnapshot(pObj, dbSnp)
                pObj.ID = CInt(dbSnp("ID").Value)
                ' objTmp is reused for every row, but its values are serialized right after this
                ' call, so each tuple holds that row's state.
                pObj.MontaHashDados(objTmp, pInConversao)

                If blnTemLinha Then
                    objTmpHash.Append(",")
                Else
                    blnTemLinha = True
                End If
                objTmpHash.AppendLine(String.Format("({0})", objTmp.RetornaNomesValoresCampos(False)))

                dbSnp.MoveNext()
            Loop
        Finally
            ' The recordset is closed even when a conversion inside the loop throws.
            dbSnp.Close()
        End Try

        clsSQL.Executa(strTmpInsert & objTmpHash.ToString, 512)

    End Sub

    Private Shared Sub _atribuiValoresObjetoFromSnapshot(pObj As clsBaseDAO, pSnp As DAORecordset)
        ' Only properties listed in the cached hash field list are copied.
        For Each objTmp In clsInfoStatic_BaseDAO.ObterInfoStatic(pObj).LstCampos_Hash
            SetValorProperty(pSnp, pObj, objTmp.PI)
        Next
    End Sub

    Public Shared Sub SetValorProperty(pSnp As DAORecordset, pObjeto As Object, prop As System.Reflection.PropertyInfo)

        ' The column is looked up by property name, so the recordset needs a column for every hash
        ' property.
        Dim objVal = pSnp(prop.Name).Value

        ' A null value leaves the property unchanged. Nullable types are unwrapped, so Integer? is
        ' converted as Integer. Enum values skip ChangeType and are assigned as read.
        If Not VB6VariantMethods.IsNull6(objVal) Then
            Dim obj2 As Type = If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType)
            If Not obj2.IsEnum Then
                objVal = Convert.ChangeType(objVal, obj2)
            End If
            prop.SetValue(pObjeto, objVal)
        End If
    End Sub

End Class
