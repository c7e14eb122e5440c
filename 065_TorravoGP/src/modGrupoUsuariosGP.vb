' Keeps the physical database names stored in RolEmpresas in step with the names
' TraduzBancoDadosINI resolves for each company. It also builds two SQL Server views,
' EmpresaFuncionario and EmpresaFuncionarioComDemitidos, each a UNION of one SELECT per company
' database over its Funcionario, Pessoa and Local tables. TORRAVO_GP_GrupoUsuarios runs the name
' sync first and then the two view builders. Each builder rebuilds its view on request, or when
' the stored view text no longer matches the company list or names a database the server lacks.
' The steps share state through globals such as glbDatabase, glbSQL, glbSnapShot and
' glbNecessitaAnexarTabelas.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Public Module modGrupoUsuariosGP

#Region "DeComumParaGP"

    ''' <summary>
    ''' Walks every RolEmpresas row and compares the stored nmFisicoDB with the name
    ''' TraduzBancoDadosINI returns for that cdEmpresa. A row is updated only when the two differ
    ''' and a database with the translated name exists on the server.
    ''' </summary>
    Private Sub zzz_Atualiza_RolEmpresasFisico()

        Dim rs As DAORecordset
        Dim strBanco As String = ""

        ' The whole sync is skipped when the audit call for RolEmpresas.nmFisicoDB returns False.
        If AuditaBaseDados_AuditaDB("GPG", "RolEmpresas", "nmFisicoDB", "", 0) = False Then Exit Sub

        If supCreateRecordset("SELECT * FROM RolEmpresas",
                              128,
                              glbDatabase,
                              glbDataBaseODBC,
                              2, glbPlataforma,
                              rs) Then
            ' An empty RolEmpresas leaves nothing to sync, so the recordset is closed and the
            ' routine returns.
            If rs.EOF Then
                rs.Close()
                Exit Sub
            End If

            Do While Not rs.EOF
                strBanco = TraduzBancoDadosINI(rs("cdEmpresa").Value, "GP")

                ' Appending "" turns a Null nmFisicoDB into an empty string before UCase. A Null
                ' stored name therefore differs from any non-empty translated name, and that row
                ' gets updated. Names that differ only in letter case count as equal and are left
                ' alone.
                If UCase(rs("nmFisicoDB").Value & "") <> UCase(strBanco) Then
                    ' A name is written back only if that database exists on the server, so this
                    ' routine never stores a name that sysdatabases does not list.
                    If (zzz_BancoDadosExiste(strBanco)) Then
                        ' Apostrophes in the name are doubled for the SQL literal. cdEmpresa is
                        ' concatenated without quotes, so it must be a numeric value.
                        If supCreateRecordset("UPDATE RolEmpresas SET nmFisicoDB = '" & Replace(strBanco, "'", "''") & "'" &
                                               " WHERE cdEmpresa = " & rs("cdEmpresa").Value,
                                               0,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               4, glbPlataforma) = False Then
                            ' A failed UPDATE abandons all remaining rows.
                            Exit Sub
                        End If
                        ' The global flag is raised when any stored name changes, and nothing here
                        ' resets it.
                        glbNecessitaAnexarTabelas = True
                    End If
                End If
                rs.MoveNext()
            Loop
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Looks up master.dbo.sysdatabases by the trimmed name, so surrounding spaces in the argument
    ''' do not matter. Returns False when no row matches and also when the query itself fails, so
    ''' callers cannot tell these two cases apart.
    ''' </summary>
    Private Function zzz_BancoDadosExiste(parNomeFisico As String) As Boolean

        Dim rs As DAORecordset
        Dim SQL As String
        Dim Retorno As Boolean = False

        SQL = "SELECT * FROM master.dbo.sysdatabases WHERE name = '" & Replace(Trim(parNomeFisico), "'", "''") & "'"
        If supCreateRecordset(SQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rs) Then
            If Not rs.EOF Then Retorno = True
            rs.Close()
        End If
        Return Retorno
    End Function

    ''' <summary>
    ''' Builds the EmpresaFuncionario view. It keeps employees with no dtRescisao, or with
    ''' dtRescisao on or after the dtfolha of their own database's empresa table. When parRecriar is
    ''' False, the current view text is checked first. The view is rebuilt if it is missing, its
    ''' definition is Null, any company not marked "(Cópia)" is absent from it, or a database named
    ''' in one of its branches no longer exists.
    ''' </summary>
    Private Sub zzz_Cria_Visao_EmpresaFuncionario(parRecriar As Boolean)

        Dim rsEmp As DAORecordset
        Dim rsDF As DAORecordset
        Dim rsVerificaBD As DAORecordset
        Dim CriaNovamente As Boolean = False
        Dim BancoFisico As String = ""
        Dim SqlRolEmp, SqlRetorno, SQLM As String
        ' Declared as Object so it can hold either the view's definition text or a database Null.
        Dim VNomeFisicoDB As Object = Nothing

        SqlRolEmp = "SELECT * FROM RolEmpresas"

        If supCreateRecordset(SqlRolEmp, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsEmp) Then

            If rsEmp.EOF Then
                rsEmp.Close()
                Exit Sub
            End If

            If parRecriar Then
                CriaNovamente = True
            Else
                VNomeFisicoDB = ""
                ' Reads the stored SQL text of the view from the catalog. No row means the view
                ' does not exist yet.
                SqlRolEmp = "Select m.definition
                    From sys.sql_modules m
                    Join sys.objects o ON m.object_id=o.object_id
                    Join sys.schemas s ON o.schema_id=s.schema_id
                    Where o.type ='V'
                    And o.name = 'EmpresaFuncionario'"

                If supCreateRecordset(SqlRolEmp, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDF) Then
                    If Not rsDF.EOF Then
                        VNomeFisicoDB = rsDF("definition").Value
                        If IsNull(VNomeFisicoDB) Then
                            CriaNovamente = True
                            GoTo Fim
                        End If

                        ' Every company not marked "(Cópia)" must appear as "<translated
                        ' name>.dbo" somewhere in the definition, compared case-insensitively. The
                        ' first company that is missing forces a rebuild.
                        Do While Not rsEmp.EOF
                            If InStr(rsEmp("nmEmpresa").Value, "(Cópia)") = 0 Then
                                BancoFisico = TraduzBancoDadosINI(rsEmp("cdEmpresa").Value, "GP")
                                If InStr(UCase(VNomeFisicoDB), UCase(BancoFisico & ".dbo")) = 0 Then
                                    CriaNovamente = True
                                    GoTo Fim
                                End If
                            End If
                            rsEmp.MoveNext()
                        Loop
' Both the normal loop exit and the GoTo jumps land here. rsEmp is rewound because the rebuild
' loop further down must start from the first company.
Fim:                    rsEmp.MoveFirst()
                    Else
                        CriaNovamente = True
                    End If
                    rsDF.Close()
                Else
                    CriaNovamente = True
                End If

                If Not CriaNovamente Then
                    ' Walks the definition one UNION branch at a time. Take the branch " SELECT 3
                    ' AS cdEmpresa,...". Skipping 7 characters past "SELECT" leaves "3 AS
                    ' cdEmpresa,...", and the text before the first "AS" is "3 ". That cdEmpresa
                    ' literal goes to TraduzBancoDadosINI, just as rsEmp("cdEmpresa") does
                    ' elsewhere.
                    Do While IsNull(VNomeFisicoDB) = False
                        If InStr(VNomeFisicoDB, "SELECT") = 0 Then
                            Exit Do
                        Else
                            VNomeFisicoDB = Mid(VNomeFisicoDB, (InStr(VNomeFisicoDB, "SELECT") + 7))
                            BancoFisico = TraduzBancoDadosINI(Mid(VNomeFisicoDB, 1, (InStr(VNomeFisicoDB, "AS") - 1)), "GP")
                            ' If the translated database is not found, the view is rebuilt. If the
                            ' lookup query itself fails, no rebuild is forced.
                            glbSQL = "SELECT * from master.dbo.sysdatabases where name like '" & Replace(BancoFisico, "'", "''") & "'"
                            If supCreateRecordset(glbSQL,
                        128,
                        glbDatabase,
                        glbDataBaseODBC,
                        2, glbPlataforma, rsVerificaBD) Then
                                If rsVerificaBD.EOF Then
                                    CriaNovamente = True
                                    rsVerificaBD.Close()
                                    Exit Do
                                Else
                                    rsVerificaBD.Close()
                                End If
                            End If
                            ' Moves 6 characters past "UNION" to reach the next branch. With no
                            ' further UNION, the last branch has been checked and the loop ends.
                            If InStr(VNomeFisicoDB, "UNION") > 0 Then
                                VNomeFisicoDB = Mid(VNomeFisicoDB, (InStr(VNomeFisicoDB, "UNION") + 6))
                            Else
                                Exit Do
                            End If
                        End If
                    Loop
                End If

                ' The existing view still matches every company and database, so it is kept as is.
                If Not CriaNovamente Then
                    rsEmp.Close()
                    Exit Sub
                End If
            End If

            ' A real table with the view's name would block CREATE VIEW, so it is dropped first,
            ' and a failed DROP ends the routine. No recordset is passed here, so the result is
            ' read from glbSnapShot.
            glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'EmpresaFuncionario'" & " AND TABLE_TYPE <> 'VIEW'"
            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                If glbSnapShot.EOF = False Then
                    glbSQL = "DROP TABLE EmpresaFuncionario"
                    If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) = False Then
                        Exit Sub
                    End If
                End If
                glbSnapShot.Close()
            End If

            SqlRolEmp = "DROP VIEW EmpresaFuncionario"
            ' The result is ignored, so a failed DROP VIEW, for example when the view does not
            ' exist yet, does not stop the rebuild.
            supCreateRecordset(SqlRolEmp, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            SqlRolEmp = "CREATE VIEW EmpresaFuncionario AS "

            Do While Not rsEmp.EOF
                ' Companies marked "(Cópia)" are skipped, and so are companies whose database is
                ' not on the server. The new view therefore only references databases found in
                ' sysdatabases.
                If InStr(rsEmp("nmEmpresa").Value, "(Cópia)") = 0 Then
                    BancoFisico = TraduzBancoDadosINI(rsEmp("cdEmpresa").Value, "GP")
                    If zzz_BancoDadosExiste(BancoFisico) Then
                        'A seguir a SubQuery é criada
                        SQLM = " SELECT " & rsEmp("cdEmpresa").Value & " AS cdEmpresa,"
                        ' Every column is qualified with the company's database and dbo schema.
                        ' This is also the "<name>.dbo" text the definition check above searches
                        ' for.
                        SQLM = SQLM & BancoFisico & ".dbo.Funcionario.cdMatricula,"
                        SQLM = SQLM & BancoFisico & ".dbo.Funcionario.sqContrato,"
                        SQLM = SQLM & BancoFisico & ".dbo.Funcionario.dtRescisao, "
                        SQLM = SQLM & BancoFisico & ".dbo.Pessoa.nmPessoa, "
                        SQLM = SQLM & BancoFisico & ".dbo.Pessoa.nrCPF, "
                        SQLM = SQLM & BancoFisico & ".dbo.Pessoa.cdPessoa,"
                        SQLM = SQLM & BancoFisico & ".dbo.Local.cdLocal,"
                        SQLM = SQLM & BancoFisico & ".dbo.Local.dsLocal"
                        SQLM = SQLM & " FROM " & BancoFisico & ".dbo.Funcionario"
                        SQLM = SQLM & " INNER JOIN " & BancoFisico & ".dbo.Pessoa ON (" & BancoFisico & ".dbo.Funcionario.cdPessoa = " & BancoFisico & ".dbo.Pessoa.cdPessoa)"
                        SQLM = SQLM & " LEFT JOIN " & BancoFisico & ".dbo.Local ON (" & BancoFisico & ".dbo.Funcionario.cdLocal = " & BancoFisico & ".dbo.Local.cdLocal)"
                        ' Keeps an employee if dtRescisao is Null or is on or after dtfolha. The
                        ' dtfolha subquery is scalar, so SQL Server raises an error if a
                        ' database's empresa table has more than one row.
                        SQLM = SQLM & " WHERE ((" & BancoFisico & ".dbo.funcionario.dtRescisao IS NULL)"
                        SQLM = SQLM & " OR (" & BancoFisico & ".dbo.funcionario.dtRescisao >="
                        SQLM = SQLM & " (SELECT dtfolha FROM " & BancoFisico & ".dbo.empresa)))"

                        ' Each branch ends with " UNION", so rows repeated across branches
                        ' collapse into one.
                        SqlRolEmp = SqlRolEmp & SQLM & " UNION"
                    End If
                End If
                rsEmp.MoveNext()
            Loop

            If SqlRolEmp <> "CREATE VIEW EmpresaFuncionario AS " Then
                ' Removes the trailing " UNION", which is 6 characters long. A text of length n
                ' keeps its first n-6 characters and ends at the last branch's WHERE clause.
                SqlRetorno = Mid(SqlRolEmp, 1, Len(SqlRolEmp) - 6)
                ' Versão nova da SupCreateRecordset, trata passar e não rodar!
                If supCreateRecordset(SqlRetorno, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) = False Then
                    ' On failure a message box is shown, and the routine still goes on to close
                    ' rsEmp.
                    supSMsgBox("Ocorreu problema ao criar a relação de matrículas para o contra cheque Web." & Chr(13) & ErrorToString(), 48)
                End If
            End If

            ' When no branch was added, because every company is a copy or no company database
            ' exists, a placeholder view with constant columns is created instead. This keeps the
            ' EmpresaFuncionario name defined.
            If SqlRolEmp = "CREATE VIEW EmpresaFuncionario AS " Then
                SqlRolEmp = "CREATE VIEW EmpresaFuncionario AS "
                ' The loop above left rsEmp at EOF, so it is moved back to the first company.
                rsEmp.MoveLast()
                rsEmp.MoveFirst()
                ' BancoFisico is still empty only when no name was translated above, so the first
                ' company's database is used. Otherwise the last translated name is kept.
                If BancoFisico = "" Then
                    BancoFisico = TraduzBancoDadosINI(rsEmp("cdEmpresa").Value, "GP")
                End If
                ' The constant row carries the first company's cdEmpresa. The view yields one such
                ' row for each row in that database's Funcionario table.
                SqlRolEmp = SqlRolEmp & " SELECT " & rsEmp("cdEmpresa").Value & " AS cdempresa, "
                SqlRolEmp = SqlRolEmp & " 0 AS cdMatricula,"
                SqlRolEmp = SqlRolEmp & " 0 AS sqContrato,"
                SqlRolEmp = SqlRolEmp & " NULL AS dtRescisao, "
                SqlRolEmp = SqlRolEmp & " '' AS nmPessoa, "
                SqlRolEmp = SqlRolEmp & " 0 AS nrCPF, "
                SqlRolEmp = SqlRolEmp & " 0 AS cdPessoa,"
                SqlRolEmp = SqlRolEmp & " 0 AS cdLocal,"
                SqlRolEmp = SqlRolEmp & " '' AS dsLocal"
                SqlRolEmp = SqlRolEmp & " FROM " & BancoFisico & ".dbo.Funcionario"
                ' Versão nova da SupCreateRecordset, trata passar e não rodar!
                If supCreateRecordset(SqlRolEmp, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) = False Then
                    ' If the placeholder view cannot be created, a message box is shown and the
                    ' routine ends.
                    supSMsgBox("Ocorreu problema ao criar a relação de Pessoas para o eSocial." & Chr(13) & ErrorToString(), 48)
                    Exit Sub
                End If
            End If

            rsEmp.Close()
        End If

    End Sub

    ''' <summary>
    ''' Builds EmpresaFuncionarioComDemitidos with the same check-then-rebuild flow as
    ''' EmpresaFuncionario, over the same joins but with no dtRescisao filter. Dismissed employees
    ''' are therefore included. The database check in the parse loop matches the name with = rather
    ''' than LIKE.
    ''' </summary>
    Private Sub zzz_Cria_Visao_EmpresaFuncionarioComDemitidos(parRecriar As Boolean)

        Dim rsEmp As DAORecordset
        Dim rsDF As DAORecordset
        Dim rsVerificaBD As DAORecordset
        Dim CriaNovamente As Boolean = False
        Dim BancoFisico As String = ""
        Dim SqlRolEmp, SqlRetorno, SQLM As String
        Dim VNomeFisicoDB As Object = Nothing

        SqlRolEmp = "SELECT * FROM RolEmpresas"

        If supCreateRecordset(SqlRolEmp, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsEmp) Then

            If rsEmp.EOF Then
                rsEmp.Close()
                Exit Sub
            End If

            If parRecriar Then
                CriaNovamente = True
            Else
                VNomeFisicoDB = ""
                SqlRolEmp = "Select m.definition
                    From sys.sql_modules m
                    Join sys.objects o ON m.object_id=o.object_id
                    Join sys.schemas s ON o.schema_id=s.schema_id
                    Where o.type ='V'
                    And o.name = 'EmpresaFuncionarioComDemitidos'"

                If supCreateRecordset(SqlRolEmp, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDF) Then
                    If Not rsDF.EOF Then
                        VNomeFisicoDB = rsDF("definition").Value
                        If IsNull(VNomeFisicoDB) Then
                            CriaNovamente = True
                            GoTo Fim
                        End If

                        Do While Not rsEmp.EOF
                            If InStr(rsEmp("nmEmpresa").Value, "(Cópia)") = 0 Then
                                BancoFisico = TraduzBancoDadosINI(rsEmp("cdEmpresa").Value, "GP")
                                If InStr(UCase(VNomeFisicoDB), UCase(BancoFisico & ".dbo")) = 0 Then
                                    CriaNovamente = True
                                    GoTo Fim
                                End If
                            End If
                            rsEmp.MoveNext()
                        Loop
Fim:                    rsEmp.MoveFirst()
                    Else
                        CriaNovamente = True
                    End If
                    rsDF.Close()
                Else
                    CriaNovamente = True
                End If

                If Not CriaNovamente Then
                    ' Same branch-by-branch parse as in the other view: skip past "SELECT " (7
                    ' characters), translate the text before "AS", then move past "UNION " (6
                    ' characters).
                    Do While IsNull(VNomeFisicoDB) = False
                        If InStr(VNomeFisicoDB, "SELECT") = 0 Then
                            Exit Do
                        Else
                            VNomeFisicoDB = Mid(VNomeFisicoDB, (InStr(VNomeFisicoDB, "SELECT") + 7))
                            BancoFisico = TraduzBancoDadosINI(Mid(VNomeFisicoDB, 1, (InStr(VNomeFisicoDB, "AS") - 1)), "GP")
                            glbSQL = "SELECT * from master.dbo.sysdatabases where name = '" & Replace(BancoFisico, "'", "''") & "'"
                            If supCreateRecordset(glbSQL,
                        128,
                        glbDatabase,
                        glbDataBaseODBC,
                        2, glbPlataforma, rsVerificaBD) Then
                                If rsVerificaBD.EOF Then
                                    CriaNovamente = True
                                    rsVerificaBD.Close()
                                    Exit Do
                                Else
                                    rsVerificaBD.Close()
                                End If
                            End If
                            If InStr(VNomeFisicoDB, "UNION") > 0 Then
                                VNomeFisicoDB = Mid(VNomeFisicoDB, (InStr(VNomeFisicoDB, "UNION") + 6))
                            Else
                                Exit Do
                            End If
                        End If
                    Loop
                End If

                If Not CriaNovamente Then
                    rsEmp.Close()
                    Exit Sub
                End If
            End If

            ' A real table with this view's name is dropped before the view is recreated, and a
            ' failed DROP ends the routine.
            glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'EmpresaFuncionarioComDemitidos'" & " AND TABLE_TYPE <> 'VIEW'"
            If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                If glbSnapShot.EOF = False Then
                    glbSQL = "DROP TABLE EmpresaFuncionarioComDemitidos"
                    If supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) = False Then
                        Exit Sub
                    End If
                End If
                glbSnapShot.Close()
            End If

            SqlRolEmp = "DROP VIEW EmpresaFuncionarioComDemitidos"
            ' The result is ignored, so a missing view does not stop the rebuild.
            supCreateRecordset(SqlRolEmp, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            SqlRolEmp = "CREATE VIEW EmpresaFuncionarioComDemitidos AS "

            Do While Not rsEmp.EOF
                If InStr(rsEmp("nmEmpresa").Value, "(Cópia)") = 0 Then
                    BancoFisico = TraduzBancoDadosINI(rsEmp("cdEmpresa").Value, "GP")
                    If zzz_BancoDadosExiste(BancoFisico) Then
                        'A seguir a SubQuery é criada
                        SQLM = " SELECT " & rsEmp("cdEmpresa").Value & " AS cdEmpresa,"
                        SQLM = SQLM & BancoFisico & ".dbo.Funcionario.cdMatricula,"
                        SQLM = SQLM & BancoFisico & ".dbo.Funcionario.sqContrato,"
                        SQLM = SQLM & BancoFisico & ".dbo.Funcionario.dtRescisao, "
                        SQLM = SQLM & BancoFisico & ".dbo.Pessoa.nmPessoa, "
                        SQLM = SQLM & BancoFisico & ".dbo.Pessoa.nrCPF, "
                        SQLM = SQLM & BancoFisico & ".dbo.Pessoa.cdPessoa,"
                        SQLM = SQLM & BancoFisico & ".dbo.Local.cdLocal,"
                        SQLM = SQLM & BancoFisico & ".dbo.Local.dsLocal"
                        SQLM = SQLM & " FROM " & BancoFisico & ".dbo.Funcionario"
                        SQLM = SQLM & " INNER JOIN " & BancoFisico & ".dbo.Pessoa ON (" & BancoFisico & ".dbo.Funcionario.cdPessoa = " & BancoFisico & ".dbo.Pessoa.cdPessoa)"
                        SQLM = SQLM & " LEFT JOIN " & BancoFisico & ".dbo.Local ON (" & BancoFisico & ".dbo.Funcionario.cdLocal = " & BancoFisico & ".dbo.Local.cdLocal)"
                        ' " UNION" is appended to each branch here, and the last one is cut off
                        ' after the loop.
                        SQLM = SQLM & " UNION"
                        SqlRolEmp = SqlRolEmp & SQLM
                    End If
                End If
                rsEmp.MoveNext()
            Loop

            If SqlRolEmp <> "CREATE VIEW EmpresaFuncionarioComDemitidos AS " Then
                ' Removes the final 6-character " UNION" before running CREATE VIEW.
                SqlRetorno = Mid(SqlRolEmp, 1, Len(SqlRolEmp) - 6)
                If supCreateRecordset(SqlRetorno, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) = False Then
                    supSMsgBox("Ocorreu problema ao criar a relação de matrículas para a Integração de Login." & Chr(13) & ErrorToString(), 48)
                End If
            End If

            ' The placeholder view is used when no company database qualified. rsEmp is rewound
            ' only when BancoFisico is still empty.
            If SqlRolEmp = "CREATE VIEW EmpresaFuncionarioComDemitidos AS " Then
                If BancoFisico = "" Then
                    rsEmp.MoveLast()
                    rsEmp.MoveFirst()
                    BancoFisico = TraduzBancoDadosINI(rsEmp("cdEmpresa").Value, "GP")
                End If
                SqlRolEmp = SqlRolEmp & " SELECT " & rsEmp("cdEmpresa").Value & " AS cdempresa, "
                SqlRolEmp = SqlRolEmp & " 0 AS cdMatricula,"
                SqlRolEmp = SqlRolEmp & " 0 AS sqContrato,"
                SqlRolEmp = SqlRolEmp & " NULL AS dtRescisao, "
                SqlRolEmp = SqlRolEmp & " '' AS nmPessoa, "
                SqlRolEmp = SqlRolEmp & " 0 AS nrCPF, "
                SqlRolEmp = SqlRolEmp & " 0 AS cdPessoa,"
                SqlRolEmp = SqlRolEmp & " 0 AS cdLocal,"
                SqlRolEmp = SqlRolEmp & " '' AS dsLocal"
                SqlRolEmp = SqlRolEmp & " FROM " & BancoFisico & ".dbo.Funcionario"
                ' If the placeholder view cannot be created, a message box is shown and the
                ' routine ends.
                If supCreateRecordset(SqlRolEmp, 640, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) = False Then
                    supSMsgBox("Ocorreu problema ao criar a relação de Pessoas para integração de Login." & Chr(13) & ErrorToString(), 48)
                    Exit Sub
                End If
            End If

            rsEmp.Close()
        End If

    End Sub

    ''' <summary>
    ''' Main entry point. It syncs the stored physical names and then builds both views. A
    ''' parRecriar of True rebuilds both views without checking their current definitions.
    ''' </summary>
    Public Sub TORRAVO_GP_GrupoUsuarios(parRecriar As Boolean)

        'Inclusão desta função para não haver mais problemas com os nomes físicos dos bancos ao se utilizar módulos de empresas diferente, 
        '"attach".
        zzz_Atualiza_RolEmpresasFisico()

        ' Runs after the name sync, and before the view that also includes dismissed employees.
        zzz_Cria_Visao_EmpresaFuncionario(parRecriar)

        'Para ser usada pelo Login
        'Criada em 09/11/2012
        zzz_Cria_Visao_EmpresaFuncionarioComDemitidos(parRecriar)

    End Sub


#End Region

    ''' <summary>
    ''' Public wrapper that runs only the physical-name sync, without touching either view.
    ''' </summary>
    Public Sub AtualizarRolEmpresasFisico()
        zzz_Atualiza_RolEmpresasFisico()
    End Sub


End Module
