' Builds and maintains a database view named EmpresaMatricula that joins funcionario and pessoa
' rows from every active company database into one list tagged with the company code, with one
' routine for SQL Server and one for Oracle. Both routines first make sure the parameter table has
' its two columns, then read whether dismissed employees count and from which date. Unless told to
' recreate, they keep the existing view only if its text still names every active company and
' every schema it names still exists. The collation check runs after a failed SQL Server create
' and lists columns whose collation differs between companies.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary


Public Module ContrachequeWeb

    ''' <summary>
    ''' One collected row per company, table and column, holding that column's collation;
    ''' VerificaCollationCCWEB fills an array of these and compares them in pairs.
    ''' </summary>
    Private Structure typeCollation
        Dim empresa As String
        Dim tabela As String
        Dim campo As String
        Dim collation As String
    End Structure
    '**************************************************************************
    '* PROCEDIMENTO..: Cria_Visao_Contra_Cheque_Intranet_Sql                   *
    '* DATA..........: 20/08/2008                                                   *
    '**************************************************************************
    '* OBJETIVO......: Rotina de criação de visão para facilitar o aceso a matriculas de diversas empresas sem uso de apelido
    '**************************************************************************
    Public Sub Cria_Visao_Contra_Cheque_Intranet_Sql(ByVal parRecriar As Boolean)

        ' RolEmpresas recordset, reused: first walked by the check loop, then rewound and walked
        ' again to build the view.
        Dim rsEmpresa As DAORecordset
        Dim bCriar As Boolean
        Dim sUsername As String = ""
        Dim sSQL As String = ""
        Dim rsODBC As DAORecordset

        Dim inConsideraDemitidos As Boolean = False
        ' Default cut-off, used only when the parameter table has no row or cannot be read.
        Dim dtConsideraDemitidos As Object = "01/01/1900"

        Dim rsViews As DAORecordset
        ' Holds the stored view definition and is cut down as each Select segment is consumed
        ' during the check.
        Dim vsGPP As Object = Nothing

        ' Must run before the SELECT below so that both parameter columns exist when they are
        ' read.
        AtualizaTabelaContrachequeParametro_View()

        glbSQL = "SELECT * from ContraChequeIntranetParametro"
        ' With no recordset argument, the result is read from glbSnapShot.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                inConsideraDemitidos = glbSnapShot![inConsideraDemitidos].Value
                dtConsideraDemitidos = glbSnapShot![dtConsideraDemitidos].Value
            End If
            glbSnapShot.Close()
        End If

        bCriar = False

        sSQL = "SELECT * FROM RolEmpresas"
        If Not supCreateRecordset(sSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsEmpresa) Then

        Else
            If rsEmpresa.EOF Then

                rsEmpresa.Close()
                Exit Sub
            End If

            ' parRecriar = True skips every check and always rebuilds the view.
            If parRecriar = True Then

                bCriar = True
            Else
                vsGPP = ""

                ' Reads the SQL text of the existing EmpresaMatricula view; no row means the view
                ' does not exist and it is rebuilt.
                sSQL = "Select m.definition" & vbNewLine &
                    "From sys.sql_modules m" & vbNewLine &
                    "Join sys.objects o ON m.object_id=o.object_id" & vbNewLine &
                    "Join sys.schemas s ON o.schema_id=s.schema_id" & vbNewLine &
                    "Where o.type ='V'" & vbNewLine &
                    "And o.name = 'EmpresaMatricula'"

                If Not supCreateRecordset(sSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsViews) Then
                    bCriar = True
                Else
                    If Not rsViews.EOF Then
                        vsGPP = rsViews![definition].Value

                        ' A null definition gives nothing to compare against, so the view is
                        ' rebuilt.
                        If IsNull(vsGPP) Then
                            bCriar = True


                            GoTo Fez_Tela
                        End If

                        'Verifica se cada empresa ainda consta na visão
                        While Not rsEmpresa.EOF

                            If InStr(rsEmpresa![nmEmpresa].Value, "(Cópia)") = 0 Then    ' Só executa, se a empresa não foi marcada p/ exclusão
                                sUsername = modComum.TraduzBancoDadosINI(rsEmpresa![cdEmpresa].Value, "GP")


                                ' The view refers to each company as "<database>.dbo", so an
                                ' active company whose translated name is missing from the text,
                                ' compared without regard to case, means the company list changed
                                ' and forces a rebuild.
                                If InStr(UCase(vsGPP), UCase(sUsername & ".dbo")) = 0 Then

                                    bCriar = True
                                    GoTo Fez_Tela
                                End If

                            End If

                            rsEmpresa.MoveNext()
                        End While
Fez_Tela:
                        ' Rewinds RolEmpresas, because the build loop at Recriar walks it again
                        ' from the first row.
                        rsEmpresa.MoveFirst()
                    Else
                        bCriar = True
                    End If

                    rsViews.Close()

                End If

                ' Walks each "Select ... Union" segment of the stored definition and checks that
                ' the database it names still exists on the server.
                If Not bCriar Then
                    'Verificar Selects das bases de dados
                    While True
                        If InStr(vsGPP, "Select") = 0 Then Exit While

                        ' Skips "Select " (7 characters) so the text now starts at the company
                        ' code; for "Select 12 as cdEmpresa, ..." the slice on the next line takes
                        ' "12 ", everything before "as".
                        vsGPP = Mid(vsGPP, InStr(vsGPP, "Select") + 7)

                        sUsername = modComum.TraduzBancoDadosINI(Mid(vsGPP, 1, InStr(vsGPP, "as") - 1), "GP")

                        glbSQL = "Select * from master.dbo.sysdatabases where name like '" & Replace(sUsername, "'", "''") & "'"


                        ' If the lookup query itself fails, the segment counts as present; only an
                        ' empty result forces a rebuild.
                        If supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsODBC) Then
                            If rsODBC.EOF Then
                                bCriar = True
                                rsODBC.Close()

                                Exit While
                            End If
                            rsODBC.Close()
                        End If

                        If InStr(vsGPP, "Union") <= 0 Then Exit While
                        ' Skips "Union " (6 characters) to reach the next segment; without a Union
                        ' the last segment has been checked.
                        vsGPP = Mid(vsGPP, InStr(vsGPP, "Union") + 6)
                    End While
                End If


                ' Nothing changed, so the view is left as it is.
                If Not bCriar Then

                    rsEmpresa.Close()
                    Exit Sub
                End If


            End If
        End If

Recriar:
        'Final criação da tabela temporaria
        Dim gstFin As String = "EmpresaMatricula" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        ' A table with the view's name would block the CREATE VIEW below, so it is dropped first;
        ' a failed drop is ignored.
        glbSQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_name= 'EmpresaMatricula' "

        If Not supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError + DAOEnums.RecordsetOptionEnum.dbSeeChanges, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        Else
            If Not glbSnapShot.EOF Then

                glbSQL = "DROP TABLE EmpresaMatricula"

                If Not supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError + DAOEnums.RecordsetOptionEnum.dbSeeChanges, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Else

                End If
            End If
            glbSnapShot.Close()
        End If

        ' A failure here, for example when no view exists yet, is ignored and the build goes on.
        sSQL = "DROP VIEW EmpresaMatricula"


        If Not supCreateRecordset(sSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Else

        End If


        ' The statement is built as "Create view EmpresaMatricula as" plus one " Select ... Union"
        ' block per company whose database is found.
        sSQL = "Create view EmpresaMatricula as"

        While Not rsEmpresa.EOF

            If InStr(rsEmpresa![nmEmpresa].Value, "(Cópia)") = 0 Then    ' Só executa, se a empresa não foi marcada p/ exclusão
                ' Each company code is translated to its database name, which then qualifies every
                ' table and column reference in that block.
                sUsername = modComum.TraduzBancoDadosINI(rsEmpresa![cdEmpresa].Value, "GP")


                glbSQL = "Select * from master.dbo.sysdatabases where name like '" & Replace(sUsername, "'", "''") & "'"

                If supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsODBC) Then
                    If Not rsODBC.EOF Then
                        ' Employees with no dtRescisao are always included. When
                        ' inConsideraDemitidos is set, those dismissed on or after the configured
                        ' date are included too. Otherwise the limit is that company's own
                        ' dtfolha, read from its empresa table.
                        If inConsideraDemitidos Then
                            ' The company code becomes a constant cdEmpresa column so rows from
                            ' each database stay apart; the check above finds this same value
                            ' between "Select " and "as".
                            sSQL = sSQL & " Select " & rsEmpresa![cdEmpresa].Value & " as cdEmpresa,"
                            sSQL = sSQL & " cdMatricula, sqContrato, dtRescisao, nmPessoa, dsLogonIntranet, Email, " & sUsername & ".dbo.pessoa.cdPessoa"
                            sSQL = sSQL & " From " & sUsername & ".dbo.funcionario, " & sUsername & ".dbo.pessoa"
                            sSQL = sSQL & " Where " & sUsername & ".dbo.funcionario.cdPessoa = " & sUsername & ".dbo.pessoa.cdPessoa"
                            sSQL = sSQL & " and ((" & sUsername & ".dbo.funcionario.dtRescisao is null)"
                            sSQL = sSQL & " or (" & sUsername & ".dbo.funcionario.dtRescisao >= #" & VB6Methods.Format6(dtConsideraDemitidos, "mm/dd/yyyy", 0, 0) & "#))"
                            sSQL = sSQL & " Union"
                        Else
                            sSQL = sSQL & " Select " & rsEmpresa![cdEmpresa].Value & " as cdEmpresa,"
                            sSQL = sSQL & " cdMatricula, sqContrato, dtRescisao, nmPessoa, dsLogonIntranet, Email, " & sUsername & ".dbo.pessoa.cdPessoa"
                            sSQL = sSQL & " From " & sUsername & ".dbo.funcionario, " & sUsername & ".dbo.pessoa"
                            sSQL = sSQL & " Where " & sUsername & ".dbo.funcionario.cdPessoa = " & sUsername & ".dbo.pessoa.cdPessoa"
                            sSQL = sSQL & " and ((" & sUsername & ".dbo.funcionario.dtRescisao is null)"
                            sSQL = sSQL & " or (" & sUsername & ".dbo.funcionario.dtRescisao >="
                            sSQL = sSQL & " (select dtfolha from " & sUsername & ".dbo.empresa)))"
                            sSQL = sSQL & " Union"
                        End If
                    End If

                    rsODBC.Close()
                End If
            End If

            rsEmpresa.MoveNext()
        End While

        rsEmpresa.Close()

        ' Strips the trailing " Union" (6 characters) left by the last block.
        sSQL = VB.Mid(sSQL, 1, Len(sSQL) - 6)

        ' With no company appended, the 31-character header loses 6 characters and becomes exactly
        ' "Create view EmpresaMatric"; in that case nothing is run.
        If sSQL <> "Create view EmpresaMatric" Then
            If Not supCreateRecordset(sSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                ' For error number 468 the message speaks of differing collations and appends the
                ' list from VerificaCollationCCWEB; any other error shows its ErrorToString text.
                If VB.Err.Number = 468 Then
                    glbRetorno = VerificaCollationCCWEB()
                    supSMsgBox("Ocorreu problema ao criar a relação de matrículas para o contra cheque Web." & vbCr & "Existe collation divergente, avise o administrador do servidor da base de dados. " & vbCr & glbRetorno, vbExclamation)
                Else
                    supSMsgBox("Ocorreu problema ao criar a relação de matrículas para o contra cheque Web." & vbCr & ErrorToString(), vbExclamation)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Oracle counterpart of the SQL Server routine. It uses schema-qualified names without ".dbo",
    ''' checks for existing schemas in dba_users, and creates the view under the usrGP owner.
    ''' </summary>
    Public Sub Cria_Visao_Contra_Cheque_Intranet_Oracle(ByVal parRecriar As Boolean)
        Dim rsEmpresa As DAORecordset
        Dim bCriar As Boolean
        Dim sUsername As String = ""
        Dim sSQL As String = ""
        Dim rsOracle As DAORecordset

        Dim rsViews As DAORecordset
        Dim vsGPP As Object = Nothing

        Dim inConsideraDemitidos As Boolean

        Dim dtConsideraDemitidos As Object = Nothing

        Dim usrGP As String = ""

        ' Exits at once, changing nothing, when supLeLicencaModulos(5, False) returns False.
        If Not supLeLicencaModulos(5, False) Then
            Exit Sub
        End If

        inConsideraDemitidos = False
        dtConsideraDemitidos = "01/01/1900"

        Call AtualizaTabelaContrachequeParametro_View()

        glbSQL = "SELECT * from ContraChequeIntranetParametro"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                inConsideraDemitidos = glbSnapShot![inConsideraDemitidos].Value
                dtConsideraDemitidos = glbSnapShot![dtConsideraDemitidos].Value
            End If
            glbSnapShot.Close()
        End If

        bCriar = False

        ' usrGP is the upper-cased owner used to find, drop and create the view.
        usrGP = UCase(TraduzUserOracle("GPG"))

        sSQL = "SELECT * FROM RolEmpresas"
        If Not supCreateRecordset(sSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsEmpresa) Then

        Else
            If rsEmpresa.EOF Then
                rsEmpresa.Close()
                Exit Sub
            End If

            If parRecriar Then
                bCriar = True
            Else
                ' Looks for the view among all_objects of that owner; no row means it is rebuilt.
                sSQL = "select * " & _
                        "from all_objects " & _
                        "where OWNER = upper('" & Replace(usrGP, "'", "''") & "') " & _
                        "and upper(OBJECT_TYPE) = 'VIEW' " & _
                        "and OBJECT_NAME = upper('EMPRESAMATRICULA')"

                If Not supCreateRecordset(sSQL, DAOEnums.RecordsetOptionEnum.dbSeeChanges, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsViews) Then
                    bCriar = True
                Else
                    If Not rsViews.EOF Then
                        ' The view text comes from user_views. If the query fails or returns no
                        ' row, the text is empty.
                        sSQL = "select TEXT " & _
                                "from user_views " & _
                                "where view_name = 'EMPRESAMATRICULA'"

                        If Not supCreateRecordset(sSQL, DAOEnums.RecordsetOptionEnum.dbSeeChanges, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            vsGPP = ""
                            GoTo Fez_Tela
                        Else
                            If Not glbSnapShot.EOF Then
                                vsGPP = glbSnapShot![Text].Value
                            Else
                                vsGPP = ""
                            End If

                            glbSnapShot.Close()
                        End If

                        'Verifica se cada empresa ainda consta na visão
                        While Not rsEmpresa.EOF

                            If InStr(rsEmpresa![nmEmpresa].Value, "(Cópia)") = 0 Then    ' Só executa, se a empresa não foi marcada p/ exclusão
                                sUsername = modComum.TraduzBancoDadosINI(rsEmpresa![cdEmpresa].Value, "GP")

                                ' Oracle references look like "<schema>.table", so the translated
                                ' name followed by a dot must appear in the upper-cased view text.
                                If InStr(UCase(vsGPP), UCase(sUsername & ".")) = 0 Then

                                    bCriar = True
                                    Exit While
                                End If
                            End If

                            rsEmpresa.MoveNext()
Fez_Tela:
                        End While

                        ' Rewinds RolEmpresas for the build loop at Recriar.
                        rsEmpresa.MoveFirst()
                    Else
                        bCriar = True
                    End If

                    rsViews.Close()

                End If

                ' Each pass consumes one "Select" prefix, so the loop ends after the last segment.
                ' There is no Union skip here because the next InStr finds the following Select
                ' directly.
                If Not bCriar Then
                    'Verificar Selects das bases de dados
                    While True
                        If InStr(vsGPP, "Select") = 0 Then Exit While

                        vsGPP = Mid(vsGPP, InStr(vsGPP, "Select") + 7)

                        sUsername = modComum.TraduzBancoDadosINI(Mid(vsGPP, 1, InStr(vsGPP, "as") - 1), "GP")


                        glbSQL = "select * from dba_users where username = '" & Replace(sUsername, "'", "''") & "'"

                        ' A failed lookup leaves bCriar unchanged; only an empty dba_users result
                        ' forces a rebuild.
                        If supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbSeeChanges, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsOracle) Then
                            If rsOracle.EOF Then
                                bCriar = True
                                rsOracle.Close()

                                Exit While
                            End If
                            rsOracle.Close()
                        End If
                    End While
                End If


                If Not bCriar Then

                    rsEmpresa.Close()
                    Exit Sub
                End If

            End If
        End If

Recriar:

        ' Failure, for example when no view exists yet, is ignored.
        sSQL = "DROP VIEW " & usrGP & ".EMPRESAMATRICULA"

        If Not supCreateRecordset(sSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError + DAOEnums.RecordsetOptionEnum.dbSeeChanges, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Else

        End If


        sSQL = "Create view " & usrGP & ".EMPRESAMATRICULA as"

        While Not rsEmpresa.EOF

            If InStr(rsEmpresa![nmEmpresa].Value, "(Cópia)") = 0 Then    ' Só executa, se a empresa não foi marcada p/ exclusão
                sUsername = modComum.TraduzBancoDadosINI(rsEmpresa![cdEmpresa].Value, "GP")

                ' Only companies whose schema exists as a database user get a block in the view.
                glbSQL = "select * from dba_users where username = '" & Replace(sUsername, "'", "''") & "'"

                If supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbSeeChanges, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsOracle) Then
                    If Not rsOracle.EOF Then
                        ' Same inclusion rule as the SQL Server version, but with schema.table
                        ' names.
                        If inConsideraDemitidos Then
                            sSQL = sSQL & " Select " & rsEmpresa![cdEmpresa].Value & " as cdEmpresa,"
                            sSQL = sSQL & " cdMatricula, sqContrato, dtRescisao, nmPessoa, dsLogonIntranet, Email, " & sUsername & ".pessoa.cdPessoa"
                            sSQL = sSQL & " From " & sUsername & ".funcionario, " & sUsername & ".pessoa"
                            sSQL = sSQL & " Where " & sUsername & ".funcionario.cdPessoa = " & sUsername & ".pessoa.cdPessoa"
                            sSQL = sSQL & " and ((" & sUsername & ".funcionario.dtRescisao is null)"
                            sSQL = sSQL & " or (" & sUsername & ".funcionario.dtRescisao >= #" & VB6Methods.Format6(dtConsideraDemitidos, "mm/dd/yyyy", 0, 0) & "#))"
                            sSQL = sSQL & " Union"
                        Else
                            sSQL = sSQL & " Select " & rsEmpresa![cdEmpresa].Value & " as cdEmpresa,"
                            sSQL = sSQL & " cdMatricula, sqContrato, dtRescisao, nmPessoa, dsLogonIntranet, Email, " & sUsername & ".pessoa.cdPessoa"
                            sSQL = sSQL & " From " & sUsername & ".funcionario, " & sUsername & ".pessoa"
                            sSQL = sSQL & " Where " & sUsername & ".funcionario.cdPessoa = " & sUsername & ".pessoa.cdPessoa"
                            sSQL = sSQL & " and ((" & sUsername & ".funcionario.dtRescisao is null)"
                            sSQL = sSQL & " or (" & sUsername & ".funcionario.dtRescisao >="
                            sSQL = sSQL & " (select dtfolha from " & sUsername & ".empresa)))"
                            sSQL = sSQL & " Union"
                        End If

                    End If

                    rsOracle.Close()
                End If
            End If

            rsEmpresa.MoveNext()
        End While

        rsEmpresa.Close()


        ' Removes the trailing " Union" (6 characters).
        sSQL = VB.Mid(sSQL, 1, Len(sSQL) - 6)

        ' A failed create is not reported here.
        If Not supCreateRecordset(sSQL, DAOEnums.RecordsetOptionEnum.dbSeeChanges, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Adds the two cut-off columns to ContraChequeIntranetParametro when they are absent. Existing
    ''' rows get inConsideraDemitidos = 0 and dtConsideraDemitidos = NULL, so older data keeps the
    ''' dtfolha rule.
    ''' </summary>
    Public Sub AtualizaTabelaContrachequeParametro_View()

        ' The column is added and initialised only when the audit reports it missing, so repeated
        ' calls leave existing values alone.
        If Not AuditaBaseDados_AuditaDB("GPG", "ContraChequeIntranetParametro", "inConsideraDemitidos", " ", 0) Then
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN inConsideraDemitidos SMALLINT "

            If Not supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            End If
            glbSQL = "UPDATE ContraChequeIntranetParametro SET inConsideraDemitidos = 0"

            If Not supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            End If
        End If
        If Not AuditaBaseDados_AuditaDB("GPG", "ContraChequeIntranetParametro", "dtConsideraDemitidos", " ", 0) Then
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN dtConsideraDemitidos DATETIME "

            If Not supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            End If
            glbSQL = "UPDATE ContraChequeIntranetParametro SET dtConsideraDemitidos = NULL"

            If Not supCreateRecordset(glbSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens each active company database over ODBC and reads the collation of the six view columns
    ''' in FUNCIONARIO and PESSOA. It returns one "Tabela= ... Campo= ..." line for each pair of
    ''' companies whose collation for the same table and column differs. It returns "" when
    ''' RolEmpresas cannot be read, is empty, or no difference is found.
    ''' </summary>
    Public Function VerificaCollationCCWEB() As String
        Dim db As DAODatabase
        Dim rsEmpresa As DAORecordset
        Dim rsCollation As DAORecordset
        Dim galho() As typeCollation
        Dim c As Short
        Dim d As Short
        Dim msg As String = ""

        VerificaCollationCCWEB = ""

        Dim strSQL As String = "SELECT * FROM RolEmpresas"
        If supCreateRecordset(strSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsEmpresa) = False Then
            Exit Function
        End If

        If rsEmpresa.EOF Then

            rsEmpresa.Close()
            Exit Function
        End If

        ' Element 0 is never filled; collected rows start at index 1, matching the loops below.
        ReDim galho(0)

        While rsEmpresa.EOF = False

            If InStr(rsEmpresa![nmEmpresa].Value, "(Cópia)") = 0 Then    ' Só executa, se a empresa não foi marcada p/ exclusão
                VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                Dim nmBD As String
                nmBD = modComum.TraduzBancoDadosINI(rsEmpresa![cdEmpresa].Value, "GP")

                ' The database is reached through its own connection string, built from the
                ' translated name.
                If SupAbreBancoDadosODBC(modComum.RetornaConnStringParaBancoDados(nmBD), "ODBC", db) = False Then
                    'Existem bases carregadas que não fazem parte da licença, com isso não têm acesso via odbc
                    GoTo ProximoRegistro
                End If

                ' A zero QueryTimeout removes the DAO query time limit on this connection.
                db.QueryTimeout = 0

                ' Column names and table names are upper-cased in the query, so the comparison
                ' below does not depend on case.
                If supCreateRecordset("Select UPPER(OBJECT_NAME(ID)) as Tabela, UPPER(syscolumns.name) as Campo, Collation as Colacao" & _
                                      " From SYSCOLUMNS" & _
                                      " WHERE OBJECTPROPERTY(id, 'IsSystemTable') = 0" & _
                                      " AND OBJECTPROPERTY(id, 'IsTable') = 1" & _
                                      "   AND (UPPER(OBJECT_NAME(ID)) = 'FUNCIONARIO' OR UPPER(OBJECT_NAME(ID)) = 'PESSOA')" & _
                                      "   AND UPPER(syscolumns.name) in ('CDMATRICULA', 'SQCONTRATO', 'DTRESCISAO', 'NMPESSOA', 'DSLOGONINTRANET', 'EMAIL')" & _
                                      " Order by OBJECT_NAME(ID), syscolumns.name", _
                                      DAOEnums.RecordsetOptionEnum.dbFailOnError, glbDatabase, db, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsCollation) Then

                    While rsCollation.EOF = False

                        ' The array grows by one element per collected row.
                        ReDim Preserve galho(UBound(galho) + 1)
                        galho(UBound(galho)).empresa = rsEmpresa![cdEmpresa].Value
                        galho(UBound(galho)).tabela = rsCollation![Tabela].Value
                        galho(UBound(galho)).campo = rsCollation![Campo].Value
                        ' A null collation is stored as "", so it counts as different from any
                        ' named collation.
                        galho(UBound(galho)).collation = IIf(IsNull(rsCollation![Colacao].Value), "", rsCollation![Colacao].Value)

                        rsCollation.MoveNext()
                    End While

                    rsCollation.Close()
                End If
                ' Each company's connection is closed before the next one is opened.
                db.Close()

            End If

ProximoRegistro:
            rsEmpresa.MoveNext()
        End While

        rsEmpresa.Close()

        msg = ""
        ' Compares each row with itself and every later row, so each unordered pair is checked
        ' once. For example, if companies 1 and 2 have different collations for
        ' FUNCIONARIO.NMPESSOA, one line is added; with three companies all differing, the same
        ' field appears several times.
        For c = 1 To UBound(galho)
            For d = c To UBound(galho)
                ' Rows from the same company are never compared, so only differences between
                ' databases are reported.
                If galho(c).empresa <> galho(d).empresa And _
                   galho(c).tabela = galho(d).tabela And _
                   galho(c).campo = galho(d).campo And _
                   galho(c).collation <> galho(d).collation Then
                    msg = msg & " Tabela= " & galho(c).tabela & _
                                " Campo= " & galho(c).campo & vbCr
                End If
            Next d
        Next c
        VerificaCollationCCWEB = msg
    End Function




End Module
