' Reads and writes a key/value parameters table, rebuilds a column with a new type, recreates
' views, copies a help context ID onto a form's controls, and looks up a description from a code.
' Each routine builds an SQL string and runs it through supCreateRecordset, either as a snapshot
' query or as an executed statement, against the shared connections glbDatabase and
' glbDataBaseODBC on platform glbPlataforma. Several routines share glbSQL as scratch text, and
' the index scan reads its rows from glbSnapShot. funLeParametro wraps funLeParametroEx with the
' global connections. Errors are shown through supSMsgBox with a translated message, and the
' function then returns its initial empty or false value.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Module modXLIB

    ' Informações abaixo são de controle do modXLIB

    'Código do contexto (CT)


    ' Função que grava um valor num registro do ParametrosGerais EX
    Public Function funGravaParametroEx(ByVal pChave As String, ByVal pValor As String, ByVal pDataBase As VBLibrary.DAODatabase, ByVal pDataBaseODBC As VBLibrary.DAODatabase, ByVal pPlataforma As Short) As Short
        'Função que grava um valor num registro do ParametrosGerais EX
        Dim sSQL As String
        ' Filled by the first query and left open until the write statement has run; it is closed
        ' on both outcomes.
        Dim rst As VBLibrary.DAORecordset

        sSQL = ""
        ' The return type is Short, so False becomes 0 and the True at success becomes -1.
        funGravaParametroEx = False

        Try


            ' The key is trimmed and its quotes are doubled, then it is wrapped in Chr(34). The
            ' insert and update reuse the same escaping, so the lookup and the write target the
            ' same key.
            sSQL = "SELECT dsValor FROM ParametrosGerais WHERE dsChave = " & Chr(34) & supDuplicaAspas(Trim(pChave)) & Chr(34)
            If supCreateRecordset(sSQL, 0, pDataBase, pDataBaseODBC, TipoRecordset.nuSnapshot, pPlataforma, rst) Then

                ' No row with the key means an INSERT, and an existing row means an UPDATE. In the
                ' insert, pValor & "" turns Nothing into an empty string.
                If rst.EOF Then
                    ' Insere o valor do parâmetro
                    sSQL = "INSERT INTO ParametrosGerais (dsChave, dsValor) VALUES (" & Chr(34) & supDuplicaAspas(Trim(pChave)) & Chr(34) & ", " & Chr(34) & supDuplicaAspas(pValor & "") & Chr(34) & ")"
                Else
                    ' Atualiza o valor do parâmetro
                    sSQL = "UPDATE ParametrosGerais SET dsValor = " & Chr(34) & supDuplicaAspas(pValor) & Chr(34) & " WHERE dsChave = " & Chr(34) & supDuplicaAspas(Trim(pChave)) & Chr(34)
                End If

                ' Executa o SQL
                If supCreateRecordset(sSQL, 0, pDataBase, pDataBaseODBC, TipoRecordset.nuExecSQL, pPlataforma) Then
                    rst.Close()
                    funGravaParametroEx = True
                Else
                    rst.Close()
                End If
            End If

        Catch ex As Exception
            ' Any exception ends here and the function returns 0.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try
    End Function

    ' Função que lê TODAS as propriedades globais do SIAF.
    Public Function funLeParametro(ByVal pChave As String) As String
        ' Função que lê TODAS as propriedades globais do SIAF.
        Dim sdsValor As String
        Try
            ' The default passed on is "0" when glbSistema.Sistema is 0 and "" otherwise, so a
            ' missing key yields one of those two values.
            sdsValor = funLeParametroEx(pChave, If(glbSistema.Sistema = 0, "0", ""), glbDatabase, glbDataBaseODBC, glbPlataforma)
            funLeParametro = sdsValor
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ' Função que lê TODAS as propriedades globais do SIAF.
    Public Function funLeParametroEx(ByVal pChave As String, ByVal pPadrao As String, ByVal pDataBase As VBLibrary.DAODatabase, ByVal pDataBaseODBC As VBLibrary.DAODatabase, ByVal pPlataforma As Short) As String
        Dim sSQL As String
        Dim sValor As String
        Dim rst As DAORecordset

        Try
            ' Returns "" if the query cannot be created, because execution then falls past the If
            ' without a Return.
            funLeParametroEx = ""
            sSQL = ""
            sValor = ""
            ' Rows with a null dsValor are excluded, so they behave like a missing key.
            sSQL = "SELECT dsValor FROM ParametrosGerais WHERE dsValor is not null and dsChave = " & Chr(34) & supDuplicaAspas(Trim(pChave)) & Chr(34)
            If supCreateRecordset(sSQL, 0, pDataBase, pDataBaseODBC, TipoRecordset.nuSnapshot, pPlataforma, rst) Then
                If Not rst.EOF Then
                    ' & "" turns a null into text before trimming, and only the first matching row
                    ' is read.
                    sValor = Trim(rst("dsValor").Value & "")
                End If
                rst.Close()

                ' A blank or all-space value counts as missing. For example, a stored "  " trims
                ' to "" and pPadrao is returned.
                If sValor = "" Then
                    Return pPadrao
                End If
                ' The exact text "True" becomes "-1" for every system except LC. A stored "True"
                ' returns "-1" there and "True" for LC, while "true" in lower case is never
                ' converted.
                If glbSistema.Sistema <> enuSistemas.LC AndAlso sValor = "True" Then
                    Return "-1"
                End If
                Return sValor
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ' Função que altera o tipo de um campo numa tabela
    Public Function funMudaCampoTabela(ByVal pTabela As String, ByVal pCampo As String, ByVal pTipo As String) As Short
        ' Função que altera o tipo de um campo numa tabela
        Dim iCont As Short
        Dim Index As New VBLibrary.DAOIndex
        ' One entry per index reported by sp_helpindex, holding its key columns, its name, whether
        ' it involves pCampo, and its primary and unique flags.
        Dim astFields() As typMudaCampo
        Dim sCampoBkp As String = String.Empty
        ' Stays 0 on any early exit. The True at the end becomes -1.
        funMudaCampoTabela = 0

        Try
            Dim rtmpTable As DAORecordset
            Dim iNenhumIndice As Short

            ' Only platform 2 continues. Any other value throws before a column is touched.
            If glbPlataforma = 2 Then
                iNenhumIndice = 0

                glbSQL = "sp_helpindex '" & pTabela & "'"
                ' Option 128 leaves the rows in glbSnapShot. Error 91 is treated as a table with
                ' no indexes and sets iNenhumIndice to -1, so recreation is skipped later. Any
                ' other failure returns 0.
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.nuSnapshot, glbPlataforma) Then
                    If Err.Number = 91 Then
                        iNenhumIndice = -1
                    Else
                        Exit Function
                    End If
                Else

                    ' The clone keeps the rows while glbSnapShot is closed and freed for the SQL
                    ' calls that follow.
                    rtmpTable = glbSnapShot.Clone
                    glbSnapShot.Close()

                    If Not rtmpTable.EOF Then
                        ' Sized from RecordCount. With no rows the array stays unallocated.
                        ReDim astFields(rtmpTable.RecordCount - 1)
                    End If

                    iCont = 0
                    Do While Not rtmpTable.EOF()
                        With astFields(iCont)
                            .tFields = rtmpTable("index_keys").Value
                            .tName = rtmpTable("index_name").Value
                            ' A case-insensitive substring test. For example, pCampo "Cod" also
                            ' matches index keys "CodCliente", so that index is dropped and
                            ' recreated as well.
                            If InStr(UCase(rtmpTable("index_keys").Value), UCase(pCampo)) <> 0 Then
                                .tAlterar = True
                            Else
                                .tAlterar = False
                            End If
                            ' A case-sensitive text test on index_description, used to choose how
                            ' the index is dropped and later recreated.
                            If InStr(rtmpTable("index_description").Value, "primary key") <> 0 Then
                                .tPrimary = True
                            Else
                                .tPrimary = False
                            End If
                            If InStr(rtmpTable("index_description").Value, "unique") <> 0 Then
                                .tUnique = True
                            Else
                                .tUnique = False
                            End If
                            rtmpTable.MoveNext()
                        End With
                        iCont = (iCont + 1)
                    Loop
                    rtmpTable.Close()

                    ' Exclui os indices
                    For iCont = 0 To VB6ArrayMethods.UBound6(astFields, 1)
                        With astFields(iCont)
                            ' Only indexes that involve the column and whose names do not start
                            ' with "_W" are dropped. Primary keys go through DROP CONSTRAINT,
                            ' others through DROP INDEX table.index, and the first failed drop
                            ' returns 0.
                            If .tAlterar = True AndAlso Left(.tName, 2) <> "_W" Then
                                If .tPrimary = True Then
                                    glbSQL = "ALTER TABLE " & pTabela & " DROP CONSTRAINT " & .tName
                                Else
                                    glbSQL = "DROP INDEX " & pTabela & "." & .tName
                                End If

                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then
                                    Exit Function
                                End If
                            End If
                        End With
                    Next
                End If
            Else
                Throw New Exception("Plataforma de Banco de Dados não suportada")
            End If


            ' 1) Altera o nome da coluna existente
            sCampoBkp = pCampo & "Bkp"
            ' The column is rebuilt in six statements: add a backup column of the new type, copy
            ' the values, drop the original, re-add it under its old name with the new type, copy
            ' back, and drop the backup. For example, pCampo "Valor" with pTipo "DECIMAL(10,2)"
            ' uses "ValorBkp", and each failing step exits with 0.
            glbSQL = "ALTER TABLE " & pTabela & " ADD COLUMN " & sCampoBkp & " " & pTipo
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then Exit Function
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' 2) Atualiza o valor da nova coluna
            glbSQL = "UPDATE " & pTabela & " SET " & sCampoBkp & " = " & pCampo
            ' The database converts the old values to pTipo as part of this UPDATE.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then Exit Function
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' 3) Exclui a coluna existente
            ' Exclui uma coluna da tabela
            glbSQL = "ALTER TABLE " & pTabela & " DROP COLUMN " & pCampo
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then Exit Function
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' 4) Cria uma coluna
            ' Cria uma coluna na tabela
            glbSQL = "ALTER TABLE " & pTabela & " ADD COLUMN " & pCampo & " " & pTipo
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then Exit Function
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' 5) Atualiza coluna com o Backup
            glbSQL = "UPDATE " & pTabela & " SET " & pCampo & " = " & sCampoBkp
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then Exit Function
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' 6) Exclui coluna com o backup
            glbSQL = "ALTER TABLE " & pTabela & " DROP COLUMN " & sCampoBkp
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then Exit Function
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                If glbDatabase.TableDefs(pTabela).Indexes.Count > 0 Then
                    ' Cria os indices
                    For iCont = 0 To VB6ArrayMethods.UBound6(astFields, 1)
                        With astFields(iCont)
                            If .tAlterar = True Then
                                Index = New VBLibrary.DAOIndex
                                Index.Fields = .tFields
                                Index.Name = .tName
                                Index.Unique = .tUnique <> 0
                                Index.Primary = .tPrimary <> 0
                                glbDatabase.TableDefs(pTabela).Indexes.Append(Index)
                            End If
                        End With
                    Next
                End If
            ElseIf glbPlataforma = 2 Then
                ' Skipped when sp_helpindex reported no indexes. Otherwise every index dropped
                ' earlier is recreated with its saved name and key list, as a primary key
                ' constraint, a unique index, or a plain index.
                If iNenhumIndice = 0 Then
                    ' Cria os indices
                    For iCont = 0 To VB6ArrayMethods.UBound6(astFields, 1)
                        With astFields(iCont)
                            If .tAlterar = True AndAlso Left(.tName, 2) <> "_W" Then
                                If .tPrimary = True Then
                                    glbSQL = "ALTER TABLE " & pTabela & " ADD CONSTRAINT " & .tName & " PRIMARY KEY (" & .tFields & ")"
                                ElseIf .tUnique = True Then
                                    glbSQL = "CREATE UNIQUE INDEX " & .tName & " ON " & pTabela & "(" & .tFields & ")"
                                Else
                                    glbSQL = "CREATE INDEX " & .tName & " ON " & pTabela & "(" & .tFields & ")"
                                End If

                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then Exit Function
                            End If
                        End With
                    Next
                End If
            Else
                Throw New Exception("Plataforma de Banco de Dados não suportada")
            End If

            ' Reached only after all steps succeed, and returns -1.
            funMudaCampoTabela = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ' Função que altera o HelpContextID
    Public Sub funMudaHelp(ByVal pForm As Object)
        Dim iControle As Short

        Try
            ' Anything that is not a VB6Form is ignored. HelpContextID and Controls6 are then
            ' reached by late binding under Option Strict Off.
            If Not (TypeOf pForm Is VBLibrary.VB6Form) Then Exit Sub

            ' A nonzero glbContextID is applied once and then reset to 0, so the next form keeps
            ' its own ID unless a new one is set.
            If glbContextID <> 0 Then
                pForm.HelpContextID = glbContextID
            End If
            glbContextID = 0

            ' Altera o propriedade contextid do help
            For iControle = 0 To pForm.Controls6.Count - 1
                ' Reflection checks for a HelpContextID property on each control, and controls
                ' without one are skipped.
                If Not pForm.Controls6(iControle).GetType.GetProperty("HelpContextID") Is Nothing Then
                    pForm.Controls6(iControle).HelpContextID = pForm.HelpContextID
                End If
            Next
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    ' Função que recria as VIEW quando alterar a estrutura de uma coluna
    Public Function funRefazView() As Boolean
        ' Função que recria as VIEW quando alterar a estrutura de uma coluna
        Dim rstmp As DAORecordset

        ' Any runtime error jumps to the handler label, which shows the message and leaves the
        ' result False.
        On Error GoTo funRefazView_Err

        funRefazView = False

        ' Selects dbo views whose stored text begins with "CREATE VIEW", excluding those beginning
        ' "CREATE VIEW sys", ordered by view name.
        glbSQL = "SELECT INFO_SCHEMA.TABLE_NAME AS NomeView,"
        glbSQL += " INFO_SCHEMA.VIEW_DEFINITION AS Definicao"
        glbSQL += " FROM INFORMATION_SCHEMA.VIEWS INFO_SCHEMA"
        glbSQL += " WHERE INFO_SCHEMA.TABLE_SCHEMA = 'dbo'"
        glbSQL += " And Left(VIEW_DEFINITION, 11) = 'CREATE VIEW'"
        glbSQL += " And Left(VIEW_DEFINITION, 15) <> 'CREATE VIEW sys'"
        glbSQL += " ORDER BY INFO_SCHEMA.TABLE_NAME"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuSnapshot, glbPlataforma, rstmp) Then
            Exit Function
        Else
            ' All drops and re-creations share one transaction, and the first failure calls
            ' supRollback and returns False.
            supBeginTrans()

            ' Exclui todas as Views
            Do While Not rstmp.EOF()

                ' View names starting with "sys" are skipped.
                If Left(rstmp("NomeView").Value, 3) <> "sys" Then
                    glbSQL = "DROP VIEW " & rstmp("NomeView").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then
                        supRollback()
                        Exit Function
                    End If

                    ' The stored definition text is executed as is, so the view is created again
                    ' against the table's current columns.
                    glbSQL = rstmp("Definicao").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuExecSQL, glbPlataforma) Then
                        supRollback()
                        Exit Function
                    End If
                End If

                rstmp.MoveNext()
            Loop

            ' Committed only after every view has been processed.
            supCommitTrans()

            rstmp.Close()
        End If

        funRefazView = True
        Exit Function

funRefazView_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function
        Resume
    End Function

    ' Função que retorna o texto do código conforme parametros
    Public Function funRetornoDescricao(ByVal parCodigo As String, ByVal parTabela As String, ByVal parCampoCondicao As String, ByVal parCampoRetorno As String) As String
        ' Função que retorna o texto do código conforme parametros

        Dim sSQL As String
        Dim rtmp As DAORecordset

        Try
            ' "" is returned for a blank code, table or condition field, a failed query, or no
            ' matching row.
            funRetornoDescricao = ""

            If Trim(parCodigo) = "" Then Exit Function
            If Trim(parTabela) = "" Then Exit Function
            If Trim(parCampoCondicao) = "" Then Exit Function

            ' Inicializa as variaveis
            sSQL = ""

            sSQL = "SELECT " & parCampoRetorno
            sSQL = sSQL & " FROM " & parTabela
            ' parCodigo is appended without quotes. For example, "5", "Clientes", "Codigo" and
            ' "Nome" give SELECT Nome FROM Clientes WHERE Codigo = 5, so text codes must arrive
            ' already quoted.
            sSQL = sSQL & " WHERE " & parCampoCondicao & " = " & parCodigo

            If Not supCreateRecordset(sSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.nuSnapshot, glbPlataforma, rtmp) Then Exit Function

            If Not rtmp.EOF Then
                ' Only the first row is read, and a null value becomes "".
                funRetornoDescricao = rtmp(parCampoRetorno).Value & ""
            End If

            rtmp.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function
End Module
