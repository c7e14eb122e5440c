' Scans two open databases, the main one in glbDatabase and the company one in glbDataBaseEmpresa,
' to list their user tables and to replace NULLs with default values. GeraListaTabelas fills a
' list control with table names, reading DAO TableDefs when glbPlataforma is 1 and sysObjects when
' it is 2. VerificaNulo walks the same tables through sysObjects and syscolumns and runs UPDATE
' statements. Both skip a fixed set of table names written out in repeated Case lists, so a name
' added to one list must be added to each copy. The module-level recordsets and the global glbSQL
' are reused by every query, so each loop closes its recordset before the next query reopens it.
Imports SULibrary
Imports VBLibrary

Module modNULO
    ''' <summary>
    ''' Recordset over the sysObjects rows being walked; it stays open while the inner column
    ''' queries run, which reuse glbSQL but not this field.
    ''' </summary>
    Dim snpTabelas As DAORecordset
    ''' <summary>
    ''' Recordset of the syscolumns rows for the current table, opened and closed once per table
    ''' inside VerificaNulo.
    ''' </summary>
    Dim snpCampos As DAORecordset

    ''' <summary>
    ''' Escapes a value for use inside a single-quoted SQL literal by doubling each quote, e.g. a'b
    ''' becomes a''b; the caller writes the surrounding quotes.
    ''' </summary>
    Private Function TextoSQL(ByVal Valor As Object) As String
        Return Replace(Convert.ToString(Valor), "'", "''")
    End Function

    ''' <summary>
    ''' Wraps a value as a bracketed SQL identifier, doubling any closing bracket so it cannot end
    ''' the name early, e.g. Col]X becomes [Col]]X].
    ''' </summary>
    Private Function NomeSQL(ByVal Valor As Object) As String
        Return "[" & Replace(Convert.ToString(Valor), "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Adds table names to PcboTabelas, which is late-bound and only needs an AddItem method; a
    ''' blank item goes in before any name, and a plataforma value other than 1 or 2 adds nothing.
    ''' </summary>
    Public Sub GeraListaTabelas(ByVal PcboTabelas As Object)
        Dim i As Short
        Dim zTabela As String
        ' Platform 1 reads the DAO TableDefs collections of both databases directly, without
        ' running a query.
        If glbPlataforma = 1 Then
            PcboTabelas.AddItem("")
            For i = 0 To glbDatabase.TableDefs.Count - 1
                'Tabelas Sistema, nao faz parte do MSYS
                zTabela = UCase(glbDatabase.TableDefs(i).Name)
                Select Case zTabela
                    Case "CAMPOBASEDADOS", "COLUNASRELATORIO", "CTRLMULTIUSUARIO", "EQUIVALENCIAFONTESIMPRESSORA", "GRUPOUSUARIOS", "HORARIOACESSO", "IMPRESSORA", "IMPRESSORAPCL", "LOG", "PARAMETROS", "PARAMETROSRELATORIO", "PARAMETROSRELATORIOPCL", "PERMISSAOGRAVACAOEXCLUSAO", "PERMISSAONEGADA", "PROGRAMAEXTERNO", "USUARIO", "VERSOESSISTEMA"
                    Case Else
                        ' Besides the fixed Case list, names are filtered by the attribute mask
                        ' &H80000002 and by the MSYS prefix; the name is uppercased before Like,
                        ' so msys tables match the prefix as well.
                        If Not (glbDatabase.TableDefs(i).Attributes And &H80000002) And Not (UCase(glbDatabase.TableDefs(i).Name) Like "MSYS*") Then
                            PcboTabelas.AddItem(glbDatabase.TableDefs(i).Name)
                        End If
                End Select
            Next i
            ' The company database is listed after the main one with the same filter, so names
            ' from both end up in one list with no separator, and a name present in both appears
            ' twice.
            For i = 0 To glbDataBaseEmpresa.TableDefs.Count - 1
                'Tabelas Sistema, nao faz parte do MSYS
                zTabela = UCase(glbDataBaseEmpresa.TableDefs(i).Name)
                Select Case zTabela
                    Case "CAMPOBASEDADOS", "COLUNASRELATORIO", "CTRLMULTIUSUARIO", "EQUIVALENCIAFONTESIMPRESSORA", "GRUPOUSUARIOS", "HORARIOACESSO", "IMPRESSORA", "IMPRESSORAPCL", "LOG", "PARAMETROS", "PARAMETROSRELATORIO", "PARAMETROSRELATORIOPCL", "PERMISSAOGRAVACAOEXCLUSAO", "PERMISSAONEGADA", "PROGRAMAEXTERNO", "USUARIO", "VERSOESSISTEMA"
                    Case Else
                        If Not (glbDataBaseEmpresa.TableDefs(i).Attributes And &H80000002) And Not (UCase(glbDataBaseEmpresa.TableDefs(i).Name) Like "MSYS*") Then
                            PcboTabelas.AddItem(glbDataBaseEmpresa.TableDefs(i).Name)
                        End If
                End Select
            Next i
        ElseIf glbPlataforma = 2 Then

            ' Platform 2 lists user tables (type 'U') from sysObjects in name order, leaving out
            ' dtproperties.
            glbSQL = "Select * from sysObjects where type = 'U' " & "AND name <> 'dtproperties' order by name"
            ' If this query fails, the Sub returns before the blank item is added, leaving the
            ' list untouched.
            If Not supCreateRecordSet(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpTabelas) Then Exit Sub
            PcboTabelas.AddItem("")
            Do While Not snpTabelas.EOF
#Disable Warning BC42016 ' Conversão de "Object" em "String".
                Select Case UCase(snpTabelas!Name)
#Enable Warning BC42016 ' Conversão de "Object" em "String".
                    Case "CAMPOBASEDADOS", "COLUNASRELATORIO", "CTRLMULTIUSUARIO", "EQUIVALENCIAFONTESIMPRESSORA", "GRUPOUSUARIOS", "HORARIOACESSO", "IMPRESSORA", "IMPRESSORAPCL", "LOG", "PARAMETROS", "PARAMETROSRELATORIO", "PARAMETROSRELATORIOPCL", "PERMISSAOGRAVACAOEXCLUSAO", "PERMISSAONEGADA", "PROGRAMAEXTERNO", "USUARIO", "VERSOESSISTEMA"
                    Case Else
                        PcboTabelas.AddItem(snpTabelas!Name)
                End Select
                snpTabelas.MoveNext()
            Loop
            snpTabelas.Close()

            ' The company query also excludes PARALELO_GPV and VERSAOBANCO in SQL, and no second
            ' blank item is added; if it fails, the main database's names already added stay in
            ' the list.
            glbSQL = "Select * from sysObjects where type = 'U' 
                            AND name <> 'dtproperties' 
                            AND UPPER(NAME) <> 'PARALELO_GPV'
							AND UPPER(NAME) <> 'VERSAOBANCO'
                                order by name"
            If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpTabelas) Then Exit Sub
            Do While Not snpTabelas.EOF
#Disable Warning BC42016 ' Conversão de "Object" em "String".
                Select Case UCase(snpTabelas!Name)
#Enable Warning BC42016 ' Conversão de "Object" em "String".
                    Case "CAMPOBASEDADOS", "COLUNASRELATORIO", "CTRLMULTIUSUARIO", "EQUIVALENCIAFONTESIMPRESSORA", "GRUPOUSUARIOS", "HORARIOACESSO", "IMPRESSORA", "IMPRESSORAPCL", "LOG", "PARAMETROS", "PARAMETROSRELATORIO", "PARAMETROSRELATORIOPCL", "PERMISSAOGRAVACAOEXCLUSAO", "PERMISSAONEGADA", "PROGRAMAEXTERNO", "USUARIO", "VERSOESSISTEMA"
                    Case Else
                        PcboTabelas.AddItem(snpTabelas!Name)
                End Select
                snpTabelas.MoveNext()
            Loop
            snpTabelas.Close()
        End If
    End Sub
    ''' <summary>
    ''' Replaces NULLs with 0 or a single space in the table columns of the main database and then
    ''' of the company database, limited to one table when PTabela is not empty; a progress window
    ''' shows the table being processed.
    ''' </summary>
    Public Sub VerificaNulo(ByVal PTabela As String)
        ' Lets pending UI messages run before the long scan starts.
        VB6Methods.DoEvents6()
        glbSQL = "Select * from sysObjects where type = 'U' " & "AND name <> 'dtproperties' "
        If PTabela <> "" Then
            ' The name is uppercased on both sides so the filter matches regardless of case;
            ' TextoSQL keeps a quote in PTabela from ending the literal.
            glbSQL = glbSQL & " and ucase(name) = '" & TextoSQL(UCase(PTabela)) & "'"
        End If
        glbSQL = glbSQL & " order by name"
        If Not supCreateRecordSet(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpTabelas) Then Exit Sub
        Do While Not snpTabelas.EOF
            ' Called for each table with its name, so the progress window tracks the current
            ' table.
            InstanciaProgressoCria("Aguarde...", 0, False, snpTabelas!Name, "", "", "", False)
#Disable Warning BC42016 ' Conversão de "Object" em "String".
            Select Case UCase(snpTabelas!Name)
#Enable Warning BC42016 ' Conversão de "Object" em "String".
                Case "CAMPOBASEDADOS", "COLUNASRELATORIO", "CTRLMULTIUSUARIO", "EQUIVALENCIAFONTESIMPRESSORA", "GRUPOUSUARIOS", "HORARIOACESSO", "IMPRESSORA", "IMPRESSORAPCL", "LOG", "PARAMETROS", "PARAMETROSRELATORIO", "PARAMETROSRELATORIOPCL", "PERMISSAOGRAVACAOEXCLUSAO", "PERMISSAONEGADA", "PROGRAMAEXTERNO", "USUARIO", "VERSOESSISTEMA"
                Case Else
                    ' Columns come from syscolumns joined to sysobjects by id, in column order
                    ' (colid).
                    glbSQL = "select syscolumns.*  from syscolumns, sysobjects "
                    glbSQL = glbSQL & " where sysobjects.type='U'"
                    glbSQL = glbSQL & " and sysobjects.name='" & TextoSQL(snpTabelas!Name.Value) & "'"

                    glbSQL = glbSQL & " and sysobjects.id=syscolumns.id"
                    glbSQL = glbSQL & " ORDER BY syscolumns.colid "

                    ' This call gets no recordset argument, so the result is taken from
                    ' glbSnapShot, which is cloned into snpCampos and closed before the loop.
                    If supCreateRecordSet(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                        snpCampos = glbSnapShot.Clone()
                        glbSnapShot.Close()
                        Do While Not snpCampos.EOF
                            ' In the main database only nullable columns (isnullable > 0) are
                            ' touched; the first set of xtype codes gets 0 and the second set gets
                            ' a single space. E.g. nullable column Valor in table Pedido with
                            ' xtype 56 gives: Update [Pedido] set [Valor] = 0  where [Valor] is
                            ' NULL.
                            If (snpCampos!xType.Value = 52 Or snpCampos!xType.Value = 56 Or snpCampos!xType.Value = 59 Or snpCampos!xType.Value = 60 Or snpCampos!xType.Value = 62 Or snpCampos!xType.Value = 62 Or snpCampos!xType.Value = 108 Or snpCampos!xType.Value = 122) And snpCampos!isnullable.Value > 0 Then
                                glbSQL = "Update "
                                glbSQL = glbSQL & NomeSQL(snpTabelas!Name.Value)
                                glbSQL = glbSQL & " set " & NomeSQL(snpCampos!Name.Value) & " = 0 "
                                glbSQL = glbSQL & " where " & NomeSQL(snpCampos!Name.Value) & " is NULL"
                                ' A failed UPDATE is ignored and the scan moves on to the next
                                ' column.
                                If Not supCreateRecordSet(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura_de_Inclusao, glbPlataforma) Then
                                End If

                            ElseIf (snpCampos!xType.Value = 35 Or snpCampos!xType.Value = 99 Or snpCampos!xType.Value = 167 Or snpCampos!xType.Value = 175 Or snpCampos!xType.Value = 231) And snpCampos!isnullable.Value > 0 Then
                                glbSQL = "Update "
                                glbSQL = glbSQL & NomeSQL(snpTabelas!Name.Value)
                                glbSQL = glbSQL & " set " & NomeSQL(snpCampos!Name.Value) & " = ' '"
                                glbSQL = glbSQL & " where " & NomeSQL(snpCampos!Name.Value) & " is NULL"
                                If Not supCreateRecordSet(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura_de_Inclusao, glbPlataforma) Then
                                End If
                            End If
                            snpCampos.MoveNext()
                        Loop
                        snpCampos.Close()
                    End If
            End Select
            snpTabelas.MoveNext()
        Loop
        snpTabelas.Close()

        ' Same pass over the company database, whose skip list also contains VERSAOBANCO and
        ' PARALELO_GPV.
        glbSQL = "Select * from sysObjects where type = 'U' " & "AND name <> 'dtproperties' "
        If PTabela <> "" Then
            glbSQL = glbSQL & " and ucase(name) = '" & TextoSQL(UCase(PTabela)) & "'"
        End If
        glbSQL = glbSQL & " order by name"
        ' If the company table query fails, the updates already made in the main database stay in
        ' place.
        If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpTabelas) Then Exit Sub
        Do While Not snpTabelas.EOF
            InstanciaProgressoCria("Aguarde...", 0, False, snpTabelas!Name, "", "", "", False)
#Disable Warning BC42016 ' Conversão de "Object" em "String".
            Select Case UCase(snpTabelas!Name)
#Enable Warning BC42016 ' Conversão de "Object" em "String".
                Case "CAMPOBASEDADOS", "COLUNASRELATORIO", "CTRLMULTIUSUARIO", "EQUIVALENCIAFONTESIMPRESSORA", "GRUPOUSUARIOS", "HORARIOACESSO", "IMPRESSORA", "IMPRESSORAPCL", "LOG", "PARAMETROS", "PARAMETROSRELATORIO", "PARAMETROSRELATORIOPCL", "PERMISSAOGRAVACAOEXCLUSAO", "PERMISSAONEGADA", "PROGRAMAEXTERNO", "USUARIO", "VERSOESSISTEMA", "VERSAOBANCO", "PARALELO_GPV"
                Case Else
                    glbSQL = "select syscolumns.*  from syscolumns, sysobjects "
                    glbSQL = glbSQL & " where sysobjects.type='U'"
                    glbSQL = glbSQL & " and sysobjects.name='" & TextoSQL(snpTabelas!Name.Value) & "'"
                    glbSQL = glbSQL & " and sysobjects.id=syscolumns.id"
                    ' Here columns with colstat 1 are excluded, and the subquery below removes
                    ' columns used by a foreign key of this table, matching colid against
                    ' parent_column_id.
                    glbSQL = glbSQL & " and syscolumns.colstat <> 1"

                    'filtra as colunas de chaves estrangeiras
                    glbSQL = glbSQL & " and colid not in("
                    glbSQL = glbSQL & " SELECT"
                    glbSQL = glbSQL & " fc.parent_column_id"
                    glbSQL = glbSQL & " FROM sys.foreign_keys AS f"
                    glbSQL = glbSQL & " INNER JOIN sys.foreign_key_columns AS fc"
                    glbSQL = glbSQL & " ON f.object_id = fc.constraint_object_id"
                    glbSQL = glbSQL & " WHERE f.parent_object_id = OBJECT_ID('" & TextoSQL(snpTabelas!Name.Value) & "'))"

                    glbSQL = glbSQL & " ORDER BY syscolumns.colid "

                    ' Unlike the main pass, the recordset goes straight into snpCampos, with no
                    ' clone of glbSnapShot.
                    If supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpCampos) Then
                        Do While Not snpCampos.EOF
                            ' This pass has no isnullable check: every remaining column with a
                            ' listed xtype gets the UPDATE, which changes only rows where it is
                            ' NULL, so a non-nullable column simply matches no rows.
                            If (snpCampos!xType.Value = 52 Or snpCampos!xType.Value = 56 Or snpCampos!xType.Value = 59 Or snpCampos!xType.Value = 60 Or snpCampos!xType.Value = 62 Or snpCampos!xType.Value = 62 Or snpCampos!xType.Value = 108 Or snpCampos!xType.Value = 122) Then
                                glbSQL = "Update "
                                glbSQL = glbSQL & NomeSQL(snpTabelas!Name.Value)
                                glbSQL = glbSQL & " set " & NomeSQL(snpCampos!Name.Value) & " = 0 "
                                glbSQL = glbSQL & " where " & NomeSQL(snpCampos!Name.Value) & " is NULL"
                                If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_de_Inclusao, glbPlataforma) Then
                                End If

                            ElseIf (snpCampos!xType.Value = 35 Or snpCampos!xType.Value = 99 Or snpCampos!xType.Value = 167 Or snpCampos!xType.Value = 175 Or snpCampos!xType.Value = 231) Then
                                glbSQL = "Update "
                                glbSQL = glbSQL & NomeSQL(snpTabelas!Name.Value)
                                glbSQL = glbSQL & " set " & NomeSQL(snpCampos!Name.Value) & " = ' '"
                                glbSQL = glbSQL & " where " & NomeSQL(snpCampos!Name.Value) & " is NULL"
                                If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_de_Inclusao, glbPlataforma) Then
                                End If
                            End If
                            snpCampos.MoveNext()
                        Loop
                        snpCampos.Close()
                    End If
            End Select
            snpTabelas.MoveNext()
        Loop
        snpTabelas.Close()

        ' Removes the progress window that the per-table InstanciaProgressoCria calls kept
        ' updating, once both databases are done.
        InstanciaProgressoDestroi()
    End Sub

End Module
