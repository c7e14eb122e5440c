' Inspects and changes the database schema behind the application's two connections. It checks
' whether tables, columns, column types and sizes, index keys and primary keys exist, and it drops
' constraints, indexes, statistics and columns. Queries are built as text, and every quoted value
' inside them passes through funEscapaAspas before running through the shared library helpers.
' Many functions read results from the shared SULibrary.modSUSQL.glbSnapShot, so each must finish
' reading and close it before the next query replaces it. A bank code string picks the connection
' pair and glbPlataforma picks which catalog is queried; failed drops in the column routines are
' written to locFile and set glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Public Module modAUDITADB

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, for example
    ''' D'Agua becomes D''Agua; any Object is first turned into text with Convert.ToString.
    ''' </summary>
    Private Function funEscapaAspas(parValor As Object) As String
        Return Replace(Convert.ToString(parValor), "'", "''")
    End Function

    ''' <summary>
    ''' Lists the table's indexes, statistics and constraints, then drops those chosen by
    ''' parTipoIndex: 0 means all kinds, 1 constraints, 2 indexes, 3 statistics. Returns False when
    ''' the listing query fails or an exception occurs, and True otherwise.
    ''' </summary>
    Public Function funRemoveStatisticsConstraintsTabela(parnmTabela As String, parTipoIndex As Short, Optional parnmBanco As String = "GP") As Boolean
        Try
            Dim rs As DAORecordset
            Dim nmSQL As String = ""

            ' Each index of the table is classed as CONSTRAINT when a key or unique constraint
            ' object of the same name belongs to the table, as STATISTICS by its status bits, and
            ' as INDEX otherwise.
            nmSQL = "SELECT" & vbCrLf
            nmSQL = nmSQL & "   CASE" & vbCrLf
            nmSQL = nmSQL & "     WHEN EXISTS (SELECT" & vbCrLf
            nmSQL = nmSQL & "                    '*'" & vbCrLf
            nmSQL = nmSQL & "                  FROM" & vbCrLf
            nmSQL = nmSQL & "                     Sysobjects AS Sysobjects " & vbCrLf
            nmSQL = nmSQL & "                  WHERE  Sysobjects.Name = Sysindexes.Name" & vbCrLf
            nmSQL = nmSQL & "                     AND Sysobjects.Parent_obj =  Object_Id('" & funEscapaAspas(parnmTabela) & " ')" & vbCrLf
            nmSQL = nmSQL & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U', 'UX'))" & vbCrLf
            nmSQL = nmSQL & "       THEN 'CONSTRAINT'" & vbCrLf
            ' Any row with either of these status bits set is reported as STATISTICS rather than
            ' as an INDEX.
            nmSQL = nmSQL & "     WHEN Sysindexes.Status & (64 | 8388608) > 0" & vbCrLf
            nmSQL = nmSQL & "       THEN 'STATISTICS'" & vbCrLf
            nmSQL = nmSQL & "     ELSE 'INDEX'" & vbCrLf
            nmSQL = nmSQL & "   END             AS TYPE," & vbCrLf
            nmSQL = nmSQL & "   Sysindexes.Name AS Name" & vbCrLf
            nmSQL = nmSQL & " FROM" & vbCrLf
            nmSQL = nmSQL & "   Sysindexes AS Sysindexes," & vbCrLf
            nmSQL = nmSQL & "   Sysindexkeys AS Sysindexkeys" & vbCrLf
            nmSQL = nmSQL & " WHERE  Sysindexes.Id = Object_Id('" & funEscapaAspas(parnmTabela) & " ')" & vbCrLf
            nmSQL = nmSQL & "    AND Sysindexes.Indid > 0" & vbCrLf
            nmSQL = nmSQL & "    AND Sysindexes.Indid < 255" & vbCrLf
            ' The join with Sysindexkeys multiplies rows, so the GROUP BY folds them back to one
            ' row per index name.
            nmSQL = nmSQL & "    AND Sysindexes.Id = Sysindexkeys.Id" & vbCrLf
            nmSQL = nmSQL & " GROUP  BY" & vbCrLf
            nmSQL = nmSQL & "   Sysindexes.Id," & vbCrLf
            nmSQL = nmSQL & "   Sysindexes.Name," & vbCrLf
            nmSQL = nmSQL & "   Sysindexes.Status" & vbCrLf
            ' The second part adds foreign key constraint names; UNION also removes a name that
            ' both parts return.
            nmSQL = nmSQL & " UNION" & vbCrLf
            nmSQL = nmSQL & " SELECT" & vbCrLf
            nmSQL = nmSQL & "   'CONSTRAINT'," & vbCrLf
            nmSQL = nmSQL & "   Object_Name(Sysconstraints.Constid)" & vbCrLf
            nmSQL = nmSQL & " FROM" & vbCrLf
            nmSQL = nmSQL & "   Sysconstraints AS Sysconstraints," & vbCrLf
            nmSQL = nmSQL & "   Sysforeignkeys AS Sysforeignkeys" & vbCrLf
            nmSQL = nmSQL & " WHERE  Sysconstraints.Id = Object_Id('" & funEscapaAspas(parnmTabela) & " ')" & vbCrLf
            nmSQL = nmSQL & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid" & vbCrLf
            nmSQL = nmSQL & " GROUP  BY Sysconstraints.Constid "

            ' "GP" reads through the company database pair; any other code uses glbDataBaseODBC
            ' with no DAO database. A failed listing returns False.
            If parnmBanco = "GP" Then
                If supCreateRecordset(nmSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma, rs) = 0 Then Exit Function
            Else
                If supCreateRecordset(nmSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma, rs) = 0 Then Exit Function
            End If

            Do While Not rs.EOF
                ' Cleared on each row so that skipped rows leave nothing to execute below.
                nmSQL = ""

                Select Case rs("type").Value
                    Case "CONSTRAINT"
                        ' A constraint row ends the whole scan when parTipoIndex is neither 0 nor
                        ' 1, so any later index or statistics rows are not visited.
                        If parTipoIndex <> 1 And parTipoIndex <> 0 Then Exit Do
                        ' Names starting with PK_ in any case are kept. The first other constraint
                        ' is dropped, and the function then returns True at once without touching
                        ' the remaining rows.
                        If UCase(Left(rs("Name").Value, 3)) <> "PK_" Then
                            nmSQL = "ALTER TABLE " & UCase(parnmTabela) & " DROP CONSTRAINT " & UCase(rs("Name").Value)
                            If supCreateRecordset(nmSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSForwardOnly,
                                                 SULibrary.modSUSQL.glbPlataforma) = 0 Then Exit Do
                            rs.Close()
                            Return True 'Sai fora do processamento do ADDB pois a constraint é apenas em tabelas antigas
                        End If
                    Case "INDEX"
                        ' Only types 2 and 0 build a drop. For example, table clientes with index
                        ' ix_nome gives " DROP INDEX dbo.CLIENTES.IX_NOME".
                        If parTipoIndex <> 2 And parTipoIndex <> 0 Then 
                        Else
                            nmSQL = " DROP INDEX dbo." & UCase(parnmTabela) & "." & UCase(rs("Name").Value)
                        End If

                    Case "STATISTICS"
                        ' Only types 3 and 0 build a statistics drop, in the same upper-cased
                        ' dbo.TABLE.NAME form.
                        If parTipoIndex <> 3 And parTipoIndex <> 0 Then 
                        Else
                            nmSQL = " DROP STATISTICS dbo." & UCase(parnmTabela) & "." & UCase(rs("Name").Value)
                        End If

                    Case Else 'Do jeito que ta pode deletar qualquer coisa como primary key por exemplo
                End Select

                ' The outcome of these drops is not checked, so the loop moves on to the next row
                ' either way.
                If nmSQL <> "" Then
                    If parnmBanco = "GP" Then
                        supCreateRecordset(nmSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSForwardOnly,
                                           SULibrary.modSUSQL.glbPlataforma)
                    Else
                        supCreateRecordset(nmSQL, 640, Nothing, glbDataBaseODBC, TipoRecordset.dbRSForwardOnly,
                                           SULibrary.modSUSQL.glbPlataforma)
                    End If

                End If
                rs.MoveNext()
            Loop

            rs.Close()
            Return True

        Catch ex As Exception
            ' The translated error is shown to the user, and the function returns its default
            ' value, False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Drops every default constraint bound to one column. Returns False if the lookup or any drop
    ''' fails, and True after all of them have been dropped.
    ''' </summary>
    Function RemoveConstraintDefault(parTabela As String, parCampo As String, parODBC As DAODatabase) As Boolean
        Dim rs As DAORecordset
        Dim sSql As String

        sSql = "Select sysobjects.name, syscolumns.name as NomeDaColuna, syscomments.text"

        RemoveConstraintDefault = False

        ' Selects default objects (xtype 'D') whose parent is the named table and which
        ' syscolumns.cdefault links to the named column.
        If Not supConsultaSQL(sSql & " From dbo.syscomments, sysobjects, syscolumns" &
                                    " Where sysobjects.xtype = 'D'" &
                                    " and sysobjects.id = syscomments.id" &
                                    " and sysobjects.parent_obj = (Select sysobjects.id From sysobjects Where sysobjects.name = '" & funEscapaAspas(parTabela) & "')" &
                                    " and sysobjects.id = syscolumns.cdefault" &
                                    " and syscolumns.name = '" & funEscapaAspas(parCampo) & "'", 0, parODBC, rs) Then Exit Function

        Do While Not rs.EOF
            ' The first failed drop returns False straight away, leaving any remaining defaults in
            ' place.
            If Not supExecutaSQL("ALTER TABLE " & parTabela & " DROP CONSTRAINT " & rs("Name").Value, 128, parODBC) Then Exit Function
            rs.MoveNext()
        Loop

        Call rs.Close()
        RemoveConstraintDefault = True
    End Function

    ''' <summary>
    ''' Returns -1 when the table exists and, if PCampo is given, the column also exists with the
    ''' type letter PTipo and, for text type "A", the size pTamanho; otherwise it returns 0. The
    ''' table is looked up first, and only then are the column's size and type checked.
    ''' </summary>
    Function AuditaBaseDados_AuditaDB(PBanco As String, PTabela As String, Optional PCampo As String = " ", Optional PTipo As String = " ",
                                      Optional pTamanho As Short = 0) As Short
        Dim i As Short
        Dim Ok As Short

        Dim TABELA_OK, CAMPO_OK,
            TIPO_OK,
            TAMANHO_OK As Short

        Dim SQL As String

        TABELA_OK = 0
        Ok = 0
        AuditaBaseDados_AuditaDB = 0

        SQL = ""

        ' Table existence is tested differently per platform: DAO TableDefs for 1, sysobjects for
        ' 2 and user_tables for 3. Any other value leaves TABELA_OK at 0, so the result is 0.
        Select Case SULibrary.modSUSQL.glbPlataforma
            Case 1
                If PBanco = "GPG" Then
                    For i = 0 To glbDatabase.TableDefs.Count - 1
                        If Not (glbDatabase.TableDefs(i).Attributes And &H80000002) Then
                            ' Tables named MSYS* are ignored, and Connect = "" limits the match to
                            ' local tables, skipping linked ones.
                            If UCase(glbDatabase.TableDefs(i).Name) Like "MSYS*" Then
                                'Já foi desenvolvido sobre esta situação
                            Else
                                If glbDatabase.TableDefs(i).Connect = "" Then
                                    If UCase(PTabela) = UCase(glbDatabase.TableDefs(i).Name) Then
                                        TABELA_OK = -1
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next i
                Else
                    For i = 0 To glbDataBaseEmpresa.TableDefs.Count - 1
                        If Not (glbDataBaseEmpresa.TableDefs(i).Attributes And &H80000002) Then
                            If UCase(glbDataBaseEmpresa.TableDefs(i).Name) Like "MSYS*" Then
                                'Já foi desenvolvido sobre esta situação
                            Else
                                If glbDataBaseEmpresa.TableDefs(i).Connect = "" Then
                                    If UCase(PTabela) = UCase(glbDataBaseEmpresa.TableDefs(i).Name) Then
                                        TABELA_OK = -1
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next i
                End If

                Exit Select

            Case 2
                ' Looks for a user table (type 'U') with exactly this name; any returned row marks
                ' the table as found.
                SQL = "Select name from sysobjects where type = 'U' and name = '" & funEscapaAspas(PTabela) & "'"


                If PBanco = "GPG" Then
                    If supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) = 0 Then Exit Function
                    If Not SULibrary.modSUSQL.glbSnapShot.EOF Then TABELA_OK = -1
                    SULibrary.modSUSQL.glbSnapShot.Close()
                Else
                    If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) = 0 Then Exit Function
                    If Not SULibrary.modSUSQL.glbSnapShot.EOF Then TABELA_OK = -1
                    SULibrary.modSUSQL.glbSnapShot.Close()
                End If

                Exit Select

            Case 3
                ' The name is upper-cased before the lookup, since Oracle stores unquoted names in
                ' upper case.
                SQL = "Select table_name as name from user_tables where table_Name = '" & funEscapaAspas(UCase(PTabela)) & "'"

                If PBanco = "GPG" Then
                    If supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) = 0 Then Exit Function
                    If Not SULibrary.modSUSQL.glbSnapShot.EOF Then TABELA_OK = -1
                    SULibrary.modSUSQL.glbSnapShot.Close()
                Else
                    If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) = 0 Then Exit Function
                    If Not SULibrary.modSUSQL.glbSnapShot.EOF Then TABELA_OK = -1
                    SULibrary.modSUSQL.glbSnapShot.Close()
                End If

        End Select


        If TABELA_OK = -1 Then 'Achou a tabela
            ' The default PCampo is a single space, so a blank column name means only the table
            ' was asked about, and the answer is -1.
            If Trim(PCampo) = "" Then
                Ok = -1
                AuditaBaseDados_AuditaDB = Ok
                Exit Function
            End If

            'Somente o Oracle/SQLServer trabalha com tamanho:
            If SULibrary.modSUSQL.glbPlataforma = 2 Then
                ' Fetches the stored length of the column so it can be compared with pTamanho
                ' below.
                SQL = "Select syscolumns.name, length"
                SQL = SQL & " from syscolumns, sysobjects"
                SQL = SQL & " where syscolumns.id = sysobjects.id"
                SQL = SQL & " and syscolumns.id = sysobjects.id"
                SQL = SQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & funEscapaAspas(PTabela) & "'"
                SQL = SQL & " and syscolumns.name = '" & funEscapaAspas(PCampo) & "'"
                SQL = SQL & " and sysobjects.id = syscolumns.id"
            ElseIf SULibrary.modSUSQL.glbPlataforma = 3 Then
                SQL = "select DATA_LENGTH, DATA_TYPE from user_tab_columns"
                SQL = SQL & " where upper(table_name) = '" & funEscapaAspas(UCase(PTabela)) & "'"
                SQL = SQL & " AND UPPER(COLUMN_NAME) = '" & funEscapaAspas(UCase(PCampo)) & "'"
            Else
                ' Platform 1 has no catalog query, so one row is read to reach the field list and
                ' each field's type and size.
                SQL = "Select top 1 * from " & PTabela
            End If

            ' A failed query returns 0 here, because AuditaBaseDados_AuditaDB was set to 0 at the
            ' start.
            If PBanco = "GPG" Then
                If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) Then Exit Function
            Else
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) Then Exit Function
            End If

            ' The size is compared only when the catalog returned a row and pTamanho > 0.
            ' Otherwise TAMANHO_OK stays 0, which only matters for PTipo "A" with a non-zero
            ' pTamanho.
            If (SULibrary.modSUSQL.glbPlataforma = 2 Or SULibrary.modSUSQL.glbPlataforma = 3) Then
                If Not SULibrary.modSUSQL.glbSnapShot.EOF And pTamanho > 0 Then
                    If SULibrary.modSUSQL.glbPlataforma = 2 Then
                        If SULibrary.modSUSQL.glbSnapShot("length").Value = pTamanho Then
                            TAMANHO_OK = -1
                        Else
                            TAMANHO_OK = 0
                        End If
                    ElseIf SULibrary.modSUSQL.glbPlataforma = 3 Then
                        If SULibrary.modSUSQL.glbSnapShot("DATA_LENGTH").Value = pTamanho Then
                            TAMANHO_OK = -1
                        Else
                            TAMANHO_OK = 0
                        End If
                    End If
                End If
            Else
                ' Platform 1 path: the matching field sets CAMPO_OK, and its type code sets
                ' TIPO_OK only when PTipo is one of the letters accepted for that code. Code 10 is
                ' the only code that compares Size.
                For i = 0 To SULibrary.modSUSQL.glbSnapShot.Fields.Count - 1
                    If UCase(SULibrary.modSUSQL.glbSnapShot(i).Name) = UCase(PCampo) Then
                        CAMPO_OK = -1
                        Select Case SULibrary.modSUSQL.glbSnapShot(i).Type
                            Case 1, 2, 5, 6
                                If PTipo = "N" Then
                                    TIPO_OK = -1
                                End If
                                TAMANHO_OK = -1
                                Exit For

                            Case 3
                                If PTipo = "N" Then
                                    TIPO_OK = -1
                                ElseIf PTipo = "I" Then
                                    TIPO_OK = -1
                                End If
                                TAMANHO_OK = -1
                                Exit For

                            Case 4
                                If PTipo = "N" Then
                                    TIPO_OK = -1
                                ElseIf PTipo = "L" Then
                                    TIPO_OK = -1
                                End If
                                TAMANHO_OK = -1
                                Exit For

                            Case 7
                                If PTipo = "N" Then
                                    TIPO_OK = -1
                                ElseIf PTipo = "V" Then
                                    TIPO_OK = -1
                                End If
                                TAMANHO_OK = -1
                                Exit For

                            ' Example: PTipo "A", pTamanho 40 and Size 30 set TAMANHO_OK to 0,
                            ' which ends as 0 below; with pTamanho 0 the size check is skipped and
                            ' the size counts as correct.
                            Case 10
                                If PTipo = "A" Then
                                    TIPO_OK = -1
                                    'Se o tamanho for vazio nao faz a comparação
                                    If pTamanho = 0 Then
                                        TAMANHO_OK = -1
                                        Exit For
                                    End If
                                    If SULibrary.modSUSQL.glbSnapShot(i).Size = pTamanho Then
                                        TAMANHO_OK = -1
                                        Exit For
                                    Else
                                        TAMANHO_OK = 0
                                        Exit For
                                    End If
                                Else
                                    TAMANHO_OK = 0
                                    Exit For
                                End If

                            Case 11
                                If PTipo = "B" Then
                                    TIPO_OK = -1
                                End If
                                TAMANHO_OK = -1
                                Exit For

                            Case 12
                                If PTipo = "M" Then
                                    TIPO_OK = -1
                                End If
                                TAMANHO_OK = -1
                                Exit For

                            Case 8
                                If PTipo = "D" Then
                                    TIPO_OK = -1
                                End If
                                TAMANHO_OK = -1
                                Exit For

                            Case 21
                                If PTipo = "F" Then
                                    TIPO_OK = -1
                                End If
                                TAMANHO_OK = -1
                                Exit For

                            ' A found field with an unlisted type code keeps TIPO_OK at 0, so the
                            ' result is 0 unless PTipo is blank.
                            Case Else
                                Exit For
                        End Select
                    End If
                Next i
            End If

            SULibrary.modSUSQL.glbSnapShot.Close()

            ' Platforms 2 and 3 still need the column's presence and type, so they read one row
            ' and apply the same letter mapping. Here code 16 also counts as "N", and sizes are
            ' left to the catalog check above.
            If SULibrary.modSUSQL.glbPlataforma <> 1 Then
                SQL = "Select top 1 * from " & PTabela

                If PBanco = "GPG" Then
                    If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) Then Exit Function
                Else
                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) Then Exit Function
                End If

                For i = 0 To SULibrary.modSUSQL.glbSnapShot.Fields.Count - 1
                    If UCase(SULibrary.modSUSQL.glbSnapShot(i).Name) = UCase(PCampo) Then
                        CAMPO_OK = -1
                        Select Case SULibrary.modSUSQL.glbSnapShot(i).Type
                            Case 1, 2, 5, 6, 16
                                If PTipo = "N" Then
                                    TIPO_OK = -1
                                End If
                                Exit For

                            Case 3
                                If PTipo = "N" Then
                                    TIPO_OK = -1
                                ElseIf PTipo = "I" Then
                                    TIPO_OK = -1
                                End If
                                Exit For

                            Case 4
                                If PTipo = "N" Then
                                    TIPO_OK = -1
                                ElseIf PTipo = "L" Then
                                    TIPO_OK = -1
                                End If
                                Exit For

                            Case 7
                                If PTipo = "N" Then
                                    TIPO_OK = -1
                                ElseIf PTipo = "V" Then
                                    TIPO_OK = -1
                                End If
                                Exit For

                            Case 10
                                If PTipo = "A" Then
                                    TIPO_OK = -1
                                End If
                                Exit For

                            Case 11
                                If PTipo = "B" Then
                                    TIPO_OK = -1
                                End If
                                Exit For

                            Case 12
                                If PTipo = "M" Then
                                    TIPO_OK = -1
                                End If
                                Exit For

                            Case 8
                                If PTipo = "D" Then
                                    TIPO_OK = -1
                                End If
                                Exit For

                            Case 21
                                If PTipo = "F" Then
                                    TIPO_OK = -1
                                End If
                                Exit For

                            Case Else
                                Exit For
                        End Select
                    End If
                Next i

                SULibrary.modSUSQL.glbSnapShot.Close()
            End If

            ' Example: column found, PTipo "A", pTamanho 50 and a stored length of 50 give -1. The
            ' same column with length 60 gives 0, and PTipo " " gives -1 whatever the type.
            If CAMPO_OK Then
                If Trim(PTipo) = "" Then
                    AuditaBaseDados_AuditaDB = -1
                ElseIf TIPO_OK Then
                    If PTipo = "A" Then
                        If pTamanho = 0 Then
                            AuditaBaseDados_AuditaDB = -1
                        ElseIf TAMANHO_OK Then
                            AuditaBaseDados_AuditaDB = -1
                        Else
                            AuditaBaseDados_AuditaDB = 0 'Tamanho incorreto
                        End If
                    Else
                        AuditaBaseDados_AuditaDB = -1
                    End If
                Else
                    AuditaBaseDados_AuditaDB = 0 'Achou o campo mais com tipo ou tamanho errado
                End If
            Else
                AuditaBaseDados_AuditaDB = 0 'Nao achou o campo
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when PCampo appears among the key columns of the table, and 0 otherwise or when
    ''' the query fails. Platform 2 reads the index chosen by parTipo, and platform 3 reads all
    ''' unique indexes.
    ''' </summary>
    Function AuditaCampoChave(PTabela As String, PCampo As String, Optional parTipo As Short = 0) As Short
        Dim Result As String = ""

        Select Case SULibrary.modSUSQL.glbPlataforma
            Case 2
                glbSQL = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
                glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
                glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
                glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
                glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
                glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
                glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & funEscapaAspas(PTabela) & "'"
                glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
                ' parTipo is used as the index id; zero or a negative value falls back to indid 1,
                ' the clustered index.
                If parTipo > 0 Then
                    glbSQL = glbSQL & " and sysindexes.indid = " & parTipo
                Else
                    glbSQL = glbSQL & " and sysindexes.indid = 1"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) Then Exit Function

                ' The columns are joined as "+COL;+" pieces, so CODIGO and EMPRESA give
                ' "+CODIGO;+EMPRESA;+".
                Result = "+"

                Do While Not SULibrary.modSUSQL.glbSnapShot.EOF
                    Result = Result & SULibrary.modSUSQL.glbSnapShot("campo").Value & ";+"
                    SULibrary.modSUSQL.glbSnapShot.MoveNext()
                Loop

                SULibrary.modSUSQL.glbSnapShot.Close()

            ' The Oracle branch ignores parTipo and gathers the columns of every unique index on
            ' the table.
            Case 3
                glbSQL = "Select user_ind_columns.table_name, user_ind_columns.COLUMN_NAME  from user_indexes, user_ind_columns"
                glbSQL = glbSQL & " where upper(user_indexes.table_name) = '" & funEscapaAspas(UCase(PTabela)) & "'"
                glbSQL = glbSQL & " and upper(user_ind_columns.table_name) = '" & funEscapaAspas(UCase(PTabela)) & "'"
                glbSQL = glbSQL & " and user_indexes.UNIQUENESS = 'UNIQUE'"
                glbSQL = glbSQL & " and user_indexes.INDEX_NAME = user_ind_columns.INDEX_NAME"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) Then Exit Function

                Result = "+"

                Do While Not SULibrary.modSUSQL.glbSnapShot.EOF
                    Result = Result & SULibrary.modSUSQL.glbSnapShot("COLUMN_NAME").Value & ";+"
                    SULibrary.modSUSQL.glbSnapShot.MoveNext()
                Loop

                SULibrary.modSUSQL.glbSnapShot.Close()
        End Select

        ' A case-insensitive substring test on the joined text, so any column whose name contains
        ' PCampo counts. On other platforms Result stays empty and a non-empty PCampo gives 0.
        If InStr(1, UCase(Result), UCase(PCampo)) > 0 Then
            AuditaCampoChave = -1
        Else
            AuditaCampoChave = 0
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when the column is a key column of any index on the table, using the sysobjects
    ''' catalog whatever the platform. Otherwise it returns the default 0, including when the query
    ''' fails.
    ''' </summary>
    Function AuditaChave(PTabela As String, PNomeCampo As String) As Short
        glbSQL = " Select sysobjects.name, syscolumns.name AS Nome, sysindexes.indid, sysindexes.name, sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
        glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
        glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
        glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
        glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
        glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & funEscapaAspas(PTabela) & "'"
        glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
        glbSQL = glbSQL & " and syscolumns.name = '" & funEscapaAspas(PNomeCampo) & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma) Then Exit Function

        ' The count is read before Close, because glbSnapShot cannot be read after it is closed.
        Dim i As Short = SULibrary.modSUSQL.glbSnapShot.RecordCount

        SULibrary.modSUSQL.glbSnapShot.Close()
        If i > 0 Then
            AuditaChave = -1
        End If

    End Function

    ''' <summary>
    ''' Returns the name of the table's primary key, or "" when it has none. "GPG" reads through
    ''' glbDataBaseODBC and any other code through the company connection.
    ''' </summary>
    Function AuditaNomeChavePrimaria(PBanco As String, pNomeTabela As String) As String
        Dim c As New SULibrary.clsContainer

        ' MAX over the key constraints, wrapped in COALESCE, always yields exactly one row, with
        ' '' when there is no primary key.
        glbSQL = "SELECT COALESCE(MAX(NAME), '') NAME " &
                "FROM SYS.KEY_Constraints " &
                " WHERE TYPE = 'PK' " &
                "   AND parent_object_id = object_id('" & funEscapaAspas(pNomeTabela) & "')"

        c.LoadFromSQL(glbSQL, If(PBanco = "GPG", glbDataBaseODBC, glbDatabaseEmpresaODBC), 0, False)
        AuditaNomeChavePrimaria = c.FieldByName("NAME").AsString
        c = Nothing

    End Function

    ''' <summary>
    ''' On platform 2 only, asks supTrataDependenciaTabela for the objects that depend on the
    ''' column, then drops each one. Here "GP" selects the company database, and any other code
    ''' selects glbDatabase.
    ''' </summary>
    Sub VerificaRelacionamentoCampo(PTabela As String, PCampo As String, PBanco As String)

        If SULibrary.modSUSQL.glbPlataforma = 2 Then
            If UCase(PBanco) = "GP" Then
                ' The loop below reads this call's results from glbSnapShot; each row has a type
                ' column and a Name column.
                supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.modSUSQL.glbPlataforma,
                                          PTabela, PCampo, 1)
            Else
                supTrataDependenciaTabela(glbDatabase, glbDataBaseODBC, SULibrary.modSUSQL.glbPlataforma,
                                          PTabela, PCampo, 1)
            End If

            'Ao inves da exclusão das chaves estrangeiras seria melhor manter conforme a existencia
            Do While Not SULibrary.modSUSQL.glbSnapShot.EOF
                If SULibrary.modSUSQL.glbSnapShot("type").Value = "CONSTRAINT" Then
                    glbSQL = "ALTER TABLE " & PTabela & " DROP CONSTRAINT " & SULibrary.modSUSQL.glbSnapShot("Name").Value
                Else
                    ' Non-constraint rows become "DROP <type> table.name". For example, type INDEX
                    ' with name IX_A on table T gives "DROP INDEX T.IX_A".
                    glbSQL = "DROP " & SULibrary.modSUSQL.glbSnapShot("type").Value & " " & PTabela & "." & SULibrary.modSUSQL.glbSnapShot("Name").Value
                End If



                If UCase(PBanco) = "GP" Then
                    ' A failed drop is logged to locFile with the statement and the error, and
                    ' marks the report as cancelled, but the loop continues with the next row.
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSForwardOnly,
                                          SULibrary.modSUSQL.glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If
                Else
                    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbRSForwardOnly,
                                          SULibrary.modSUSQL.glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If
                End If
                SULibrary.modSUSQL.glbSnapShot.MoveNext()

            Loop
            SULibrary.modSUSQL.glbSnapShot.Close()
        End If
    End Sub

    'Metodo para excluir campo com dependencias no banco de dados para qualquer database
    Public Function ExcluiCampoComDependencias(parnmTabela As String, parNmCampo As String, parnmBanco As String) As Boolean
        ' Drops the column after first removing its default constraints. Returns True when the
        ' column is absent or has been dropped, and False when any step fails, with the failure
        ' logged to locFile.
        Try
            Dim rs As DAORecordset
            Dim nmSQL As String = ""
            Dim res As Boolean = False

            ' A blank type asks only whether the table and column exist. Anything other than -1
            ' means there is nothing to drop, which counts as success.
            Dim OK = AuditaBaseDados_AuditaDB(parnmBanco, parnmTabela, parNmCampo, " ", 0)
            If OK <> -1 Then
                Return True
            End If

            ' Selects the default constraints (Xtype 'D') attached to this column, matching the
            ' column name case-insensitively.
            nmSQL = "SELECT"
            nmSQL = nmSQL & "   Sysobjects.Name as nmConstraint "
            nmSQL = nmSQL & " FROM"
            nmSQL = nmSQL & "   Sysobjects "
            nmSQL = nmSQL & "   INNER JOIN Sysconstraints "
            nmSQL = nmSQL & "     ON Sysobjects.Id = Sysconstraints.Constid"
            nmSQL = nmSQL & "        AND Sysobjects.Xtype = 'D'"
            nmSQL = nmSQL & "   INNER JOIN Syscolumns "
            nmSQL = nmSQL & "     ON Syscolumns.Id = Sysconstraints.Id"
            nmSQL = nmSQL & "        AND Syscolumns.Colid = Sysconstraints.Colid"
            nmSQL = nmSQL & " WHERE  Sysconstraints.Id = Object_Id('" & funEscapaAspas(parnmTabela) & "')"
            nmSQL = nmSQL & "    AND upper(Syscolumns.Name) = upper('" & funEscapaAspas(parNmCampo) & "')"

            If parnmBanco = "GP" Then
                If supCreateRecordset(nmSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma, rs) = 0 Then Exit Function
            Else
                If supCreateRecordset(nmSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbRSFobWard, SULibrary.modSUSQL.glbPlataforma, rs) = 0 Then Exit Function
            End If

            Do While Not rs.EOF
                nmSQL = "ALTER TABLE " & parnmTabela & " DROP CONSTRAINT " & rs("nmConstraint").Value
                If parnmBanco = "GP" Then
                    res = supCreateRecordset(nmSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbRSForwardOnly,
                                     SULibrary.modSUSQL.glbPlataforma)
                Else
                    res = supCreateRecordset(nmSQL, 128, Nothing, glbDataBaseODBC, TipoRecordset.dbRSForwardOnly,
                                    SULibrary.modSUSQL.glbPlataforma)
                End If

                ' The first failed drop logs the statement, sets glbRelatorioCancelado, closes the
                ' recordset and returns False, leaving the column in place.
                If Not res Then
                    VB6FileMethods.FilePrintLine6(locFile, nmSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    rs.Close()
                    Exit Function
                Else
                    rs.MoveNext()
                End If
            Loop

            rs.Close()

            ' Runs only after every default has been dropped, since SQL Server refuses to drop a
            ' column that still has a default bound to it.
            nmSQL = "ALTER TABLE " & parnmTabela & " DROP COLUMN " & parNmCampo

            If parnmBanco = "GP" Then
                res = supCreateRecordset(nmSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbRSForwardOnly,
                                 SULibrary.modSUSQL.glbPlataforma)
            Else
                res = supCreateRecordset(nmSQL, 128, Nothing, glbDataBaseODBC, TipoRecordset.dbRSForwardOnly,
                                SULibrary.modSUSQL.glbPlataforma)
            End If

            ' The drop result decides the outcome: False after logging the failure, True on
            ' success.
            If Not res Then
                VB6FileMethods.FilePrintLine6(locFile, nmSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            Else
                Return True
            End If

        Catch ex As Exception
            ' The translated error is shown to the user, and the function returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

End Module
