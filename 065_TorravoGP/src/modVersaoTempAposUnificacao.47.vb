' Brings the company database up to the structure the program expects: AtualizaVariavel looks for
' seven Var_ tables, using the DAO TableDefs collection when glbPlataforma is 1, sysObjects when 2
' and user_tables when 3, then calls the matching Cria_ routine for each table not found and
' finishes with Cria_Relatorio. Each Cria_ routine sends a CREATE TABLE and then a statement
' giving the table its primary key. All routines share glbSQL and the glbSnapShot that is read
' after supCreateRecordset succeeds, so each query must be read and its snapshot closed before the
' next one replaces them.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    Sub AtualizaVariavel()
        '>>> INICIO - declaração de variáveis utilizadas para atualizar nova estrutura do BD
        Dim iContCad As Short
        ' Each flag starts at -1 and is set to 0 once its table is found; because -1 converts to
        ' True and 0 to False, the If tests at the end call a Cria_ routine only for tables still
        ' at -1. Only these two values are ever stored, so Short is enough.
        Dim iCriaVAR_CAMPOBOLETIM As Short
        Dim iCriaLogCadastro As Short
        Dim iCriaLogCampoBoletim As Short
        Dim iCriaTabelaDeCampo As Short
        Dim iCriaTipodeCadastro As Short
        Dim iCriaVAR_USUARIOCAMPO As Short
        Dim iCriaVAR_USUARIOTIPOCADASTRO As Short
        '<<< FINAL - declaração de variáveis utilizadas para atualizar nova estrutura do BD

        '>>> INICIO - trecho que atualiza a nova estrutura de BD
        iCriaVAR_CAMPOBOLETIM = -1
        iCriaLogCadastro = -1
        iCriaLogCampoBoletim = -1
        iCriaTabelaDeCampo = -1
        iCriaTipodeCadastro = -1
        iCriaVAR_USUARIOCAMPO = -1
        iCriaVAR_USUARIOTIPOCADASTRO = -1
        ' Only platforms 1, 2 and 3 are probed. Any other value skips every check and leaves all
        ' seven flags at -1, so every Cria_ routine runs and tries to create its table.
        Select Case glbPlataforma
            Case 1
                ' Walks the DAO TableDefs collection by index from 0 to Count - 1; with no tables
                ' the loop body never runs and every flag stays -1.
                For iContCad = 0 To glbDataBaseEmpresa.TableDefs.Count - 1
                    ' Names are upper-cased before comparing, so Var_CampoBoletim and
                    ' VAR_CAMPOBOLETIM both match, and any name starting with MSYS is kept out of
                    ' the checks by the Like test.
                    If Not (glbDataBaseEmpresa.TableDefs(iContCad).Attributes And &H80000002) And Not UCase(glbDataBaseEmpresa.TableDefs(iContCad).Name) Like "MSYS*" Then
                        ' Each table name is tested against all seven targets rather than stopping
                        ' at the first match; a repeated match only sets the same flag to 0 again.
                        If UCase(glbDataBaseEmpresa.TableDefs(iContCad).Name) = "VAR_CAMPOBOLETIM" Then
                            iCriaVAR_CAMPOBOLETIM = 0
                        End If
                        If UCase(glbDataBaseEmpresa.TableDefs(iContCad).Name) = "VAR_LOGCADASTRO" Then
                            iCriaLogCadastro = 0
                        End If
                        If UCase(glbDataBaseEmpresa.TableDefs(iContCad).Name) = "VAR_LOGCAMPOBOLETIM" Then
                            iCriaLogCampoBoletim = 0
                        End If
                        If UCase(glbDataBaseEmpresa.TableDefs(iContCad).Name) = "VAR_TABELADECAMPO" Then
                            iCriaTabelaDeCampo = 0
                        End If
                        If UCase(glbDataBaseEmpresa.TableDefs(iContCad).Name) = "VAR_TIPOSDECADASTRO" Then
                            iCriaTipodeCadastro = 0
                        End If
                        If UCase(glbDataBaseEmpresa.TableDefs(iContCad).Name) = "VAR_USUARIOCAMPO" Then
                            iCriaVAR_USUARIOCAMPO = 0
                        End If
                        If UCase(glbDataBaseEmpresa.TableDefs(iContCad).Name) = "VAR_USUARIOTIPOCADASTRO" Then
                            iCriaVAR_USUARIOTIPOCADASTRO = 0
                        End If
                    End If
                Next iContCad

            Case 2

                ' On platform 2 a table counts as present when sysObjects returns any row of type
                ' 'U' with this exact name; the same pattern repeats below for each of the seven
                ' tables, changing only the name and the flag.
                glbSQL = "Select * from sysObjects where type = 'U' "
                'Em  SQL Server fico agora com o nome das tabelas.
                glbSQL = glbSQL & "AND name = 'VAR_CAMPOBOLETIM' "
                ' If supCreateRecordset returns False the flag keeps -1, so a failed lookup is
                ' treated like a missing table and the table will be created. Only on success is
                ' glbSnapShot read and closed.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaVAR_CAMPOBOLETIM = 0
                    End If
                    ' Closing here frees the shared snapshot before glbSQL is rebuilt and the next
                    ' lookup opens a new one.
                    glbSnapShot.Close()
                End If
                glbSQL = "Select * from sysObjects where type = 'U' "
                'Em  SQL Server fico agora com o nome das tabelas.
                glbSQL = glbSQL & "AND name = 'VAR_LOGCADASTRO' "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaLogCadastro = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "Select * from sysObjects where type = 'U' "
                'Em  SQL Server fico agora com o nome das tabelas.
                glbSQL = glbSQL & "AND name = 'VAR_LOGCAMPOBOLETIM' "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaLogCampoBoletim = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "Select * from sysObjects where type = 'U' "
                'Em  SQL Server fico agora com o nome das tabelas.
                glbSQL = glbSQL & "AND name = 'VAR_TABELADECAMPO' "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaTabelaDeCampo = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "Select * from sysObjects where type = 'U' "
                'Em  SQL Server fico agora com o nome das tabelas.
                glbSQL = glbSQL & "AND name = 'VAR_TIPOSDECADASTRO' "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaTipodeCadastro = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "Select * from sysObjects where type = 'U' "
                'Em  SQL Server fico agora com o nome das tabelas.
                glbSQL = glbSQL & "AND name = 'VAR_USUARIOCAMPO' "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaVAR_USUARIOCAMPO = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "Select * from sysObjects where type = 'U' "
                'Em  SQL Server fico agora com o nome das tabelas.
                glbSQL = glbSQL & "AND name = 'VAR_USUARIOTIPOCADASTRO' "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaVAR_USUARIOTIPOCADASTRO = 0
                    End If
                    glbSnapShot.Close()
                End If
            Case 3
                ' On platform 3 the lookup goes to user_tables, which lists the tables owned by
                ' the connected schema.
                glbSQL = "select table_name from user_tables "
                ' upper() on the stored name makes the match case-insensitive, so a table created
                ' as Var_CampoBoletim is still found by the upper-case literal.
                glbSQL = glbSQL & "Where upper(Table_Name) = 'VAR_CAMPOBOLETIM'"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaVAR_CAMPOBOLETIM = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "select table_name from user_tables "
                glbSQL = glbSQL & "Where upper(Table_Name) = 'VAR_LOGCADASTRO'"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaLogCadastro = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "select table_name from user_tables "
                glbSQL = glbSQL & "Where upper(Table_Name) = 'VAR_LOGCAMPOBOLETIM'"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaLogCampoBoletim = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "select table_name from user_tables "
                glbSQL = glbSQL & "Where upper(Table_Name) = 'VAR_TABELADECAMPO'"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaTabelaDeCampo = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "select table_name from user_tables "
                glbSQL = glbSQL & "Where upper(Table_Name) = 'VAR_TIPOSDECADASTRO'"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaTipodeCadastro = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "select table_name from user_tables "
                glbSQL = glbSQL & "Where upper(Table_Name) = 'VAR_USUARIOCAMPO'"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaVAR_USUARIOCAMPO = 0
                    End If
                    glbSnapShot.Close()
                End If
                glbSQL = "select table_name from user_tables "
                glbSQL = glbSQL & "Where upper(Table_Name) = 'VAR_USUARIOTIPOCADASTRO'"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        iCriaVAR_USUARIOTIPOCADASTRO = 0
                    End If
                    glbSnapShot.Close()
                End If
        End Select
        ' Creation runs in a fixed order after all checks finish. A table found during the checks
        ' has flag 0 and is left untouched, so running AtualizaVariavel again on a database that
        ' already has all seven tables creates nothing.
        If iCriaVAR_CAMPOBOLETIM Then
            Call Cria_CampoBoletim()
        End If
        If iCriaLogCadastro Then
            Call Cria_LogCadastro()
        End If
        If iCriaLogCampoBoletim Then
            Call Cria_LogCampoBoletim()
        End If
        If iCriaTabelaDeCampo Then
            Call Cria_TabelaDeCampo()
        End If
        If iCriaTipodeCadastro Then
            Call Cria_TiposDeCadastro()
        End If
        If iCriaVAR_USUARIOCAMPO Then
            Call Cria_UsuarioCampo()
        End If
        If iCriaVAR_USUARIOTIPOCADASTRO Then
            Call Cria_UsuarioTipoCadastro()
        End If
        '<<< FINAL - trecho que atualiza a nova estrutura de BD
        Cria_Relatorio()

    End Sub

    ''' <summary>
    ''' Creates Var_CampoBoletim, keyed by cdTipoCadastro and nrCampoBoletim. The column text uses
    ''' the TEXT (n), INTEGER and DOUBLE type words, and the same CREATE TABLE string is sent
    ''' whatever glbPlataforma holds.
    ''' </summary>
    Public Sub Cria_CampoBoletim()

        glbSQL = "CREATE TABLE Var_CampoBoletim ("
        glbSQL = glbSQL & "cdTipoCadastro INTEGER,"
        glbSQL = glbSQL & "nrCampoBoletim INTEGER,"
        glbSQL = glbSQL & "nrSequenciaBoletim INTEGER,"
        glbSQL = glbSQL & "dsLabelTela TEXT (30),"
        glbSQL = glbSQL & "tpCampo TEXT (1),"
        glbSQL = glbSQL & "vlTamanhoCampo INTEGER,"
        glbSQL = glbSQL & "vlDecimaisCampo INTEGER,"
        glbSQL = glbSQL & "idObrigatorio TEXT (1),"
        glbSQL = glbSQL & "idConsistencia TEXT (1),"
        glbSQL = glbSQL & "idLog TEXT (1),"
        glbSQL = glbSQL & "vlMinimo DOUBLE,"
        glbSQL = glbSQL & "vlMaximo DOUBLE,"
        glbSQL = glbSQL & "dsMsgRodape TEXT (40),"
        glbSQL = glbSQL & "nrFicha INTEGER,"
        glbSQL = glbSQL & "nmTabela TEXT (20),"
        glbSQL = glbSQL & "dsIdentificacaoCampo TEXT (50)"
        glbSQL = glbSQL & ")"
        ' After a successful CREATE on platform 1 the TableDefs collection is refreshed so later
        ' DAO lookups see the new table; the other platforms skip this step.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' The key step runs whether or not CREATE TABLE succeeded. Platform 2 adds a clustered
        ' primary key constraint with ALTER TABLE, passing 640 instead of 0 as the second argument
        ' and ignoring the return value.
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE Var_CampoBoletim WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Var_CampoBoletim PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoCadastro,nrCampoBoletim)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        Else
            ' Every platform other than 2, including 3, gets the key through CREATE INDEX ... WITH
            ' PRIMARY. The pair (cdTipoCadastro, nrCampoBoletim) then allows one row per field
            ' number within a type, e.g. (5, 12) can appear only once.
            glbSQL = "CREATE INDEX PrimaryKeyVARCB ON Var_CampoBoletim"
            glbSQL = glbSQL & "(cdTipoCadastro,nrCampoBoletim) WITH PRIMARY"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates Var_LogCadastro, one row per recorded change, with the previous and current contents
    ''' in MEMO columns that, unlike the TEXT (n) columns, are given no length. It follows the same
    ''' CREATE-then-key sequence as Cria_CampoBoletim.
    ''' </summary>
    Public Sub Cria_LogCadastro()


        'Cria ou checa se já existe a tabela de log
        glbSQL = "CREATE TABLE Var_LogCadastro ("
        glbSQL = glbSQL & "cdTipoCadastro INTEGER,"
        glbSQL = glbSQL & "nrCadastro TEXT (50),"
        glbSQL = glbSQL & "nrCampoBoletim INTEGER,"
        ' Date and time are kept in two separate DATETIME columns, and both are part of the
        ' primary key built below.
        glbSQL = glbSQL & "dtAlteracao DATETIME,"
        glbSQL = glbSQL & "hrAlteracao DATETIME,"
        glbSQL = glbSQL & "tpCampo TEXT (1),"
        glbSQL = glbSQL & "cdUsuario LONG,"
        glbSQL = glbSQL & "nmUsuario TEXT (30),"
        glbSQL = glbSQL & "dsConteudoAnterior MEMO,"
        glbSQL = glbSQL & "dsConteudoAtual MEMO"
        glbSQL = glbSQL & ")"
        ' As in Cria_CampoBoletim, platform 1 reloads TableDefs only when the CREATE succeeded.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE Var_LogCadastro WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Var_LogCadastro PRIMARY KEY CLUSTERED"
            ' The five-column key means two changes to the same field of the same record must
            ' differ in dtAlteracao or hrAlteracao; two rows carrying identical values for both
            ' are rejected as duplicates.
            glbSQL = glbSQL & "(cdTipoCadastro,nrCadastro,nrCampoBoletim,dtAlteracao,hrAlteracao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        Else
            glbSQL = "CREATE INDEX PrimaryKeyVARLC ON Var_LogCadastro"
            glbSQL = glbSQL & "(cdTipoCadastro,nrCadastro,nrCampoBoletim,dtAlteracao,hrAlteracao) WITH PRIMARY"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates Var_LogCampoBoletim, which repeats the columns of Var_CampoBoletim except
    ''' dsIdentificacaoCampo, adds the change date, time and user, and ends with dsTipoManutencao.
    ''' </summary>
    Public Sub Cria_LogCampoBoletim()
        'Cria ou checa se já existe a tabela de log

        glbSQL = "CREATE TABLE Var_LogCampoBoletim ("
        glbSQL = glbSQL & "cdTipoCadastro INTEGER,"
        glbSQL = glbSQL & "nrCampoBoletim INTEGER,"
        glbSQL = glbSQL & "dtAlteracao DATETIME,"
        glbSQL = glbSQL & "hrAlteracao DATETIME,"
        glbSQL = glbSQL & "cdUsuario LONG,"
        glbSQL = glbSQL & "nmUsuario TEXT (30),"
        glbSQL = glbSQL & "nrSequenciaBoletim INTEGER,"
        glbSQL = glbSQL & "dsLabelTela TEXT (30),"
        glbSQL = glbSQL & "tpCampo TEXT (1),"
        glbSQL = glbSQL & "vlTamanhoCampo INTEGER,"
        glbSQL = glbSQL & "vlDecimaisCampo INTEGER,"
        glbSQL = glbSQL & "idObrigatorio TEXT (1),"
        glbSQL = glbSQL & "idConsistencia TEXT (1),"
        glbSQL = glbSQL & "idLog TEXT (1),"
        glbSQL = glbSQL & "vlMinimo DOUBLE,"
        glbSQL = glbSQL & "vlMaximo DOUBLE,"
        glbSQL = glbSQL & "dsMsgRodape TEXT (40),"
        glbSQL = glbSQL & "nrFicha INTEGER,"
        glbSQL = glbSQL & "nmTabela TEXT (20),"
        ' This last column has no counterpart in Var_CampoBoletim and holds at most 10 characters.
        glbSQL = glbSQL & "dsTipoManutencao TEXT (10)"
        glbSQL = glbSQL & ")"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' Here the key is (cdTipoCadastro, nrCampoBoletim, dtAlteracao, hrAlteracao), so one field
        ' definition can have many log rows as long as each carries a different date or time.
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE Var_LogCampoBoletim WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Var_LogCampoBoletim PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoCadastro,nrCampoBoletim,dtAlteracao,hrAlteracao)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        Else
            ' The trailing space after the table name separates it from the column list; the other
            ' Cria_ routines join name and parenthesis directly, and the statement reads the same
            ' either way.
            glbSQL = "CREATE INDEX PrimaryKeyVARLB ON Var_LogCampoBoletim "
            glbSQL = glbSQL & "(cdTipoCadastro,nrCampoBoletim,dtAlteracao,hrAlteracao) WITH PRIMARY"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up report 193 in ParametrosRelatorio through glbDatabase and glbDataBaseODBC rather
    ''' than the company database. AtualizaVariavel calls it every time, whatever the table checks
    ''' found.
    ''' </summary>
    Public Sub Cria_Relatorio()

        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 193"
        ' The inner block runs only when supCreateRecordset returns False and then reads
        ' glbSnapShot.EOF; when True is returned nothing further happens here.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then
            If glbSnapShot.EOF Then
                ' The snapshot is closed before the two Inclui_ calls so the shared glbSnapShot is
                ' free for them; report parameters are inserted before report columns.
                glbSnapShot.Close()
                Inclui_ParametrosRelatorios()
                Inclui_ColunasRelatorios()
            Else
                glbSnapShot.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates Var_TabelaDeCampo, keyed by cdTipoCadastro, nrCampoBoletim and cdTabelaCampo, so one
    ''' field can list several codes, each with a description of up to 20 characters.
    ''' </summary>
    Public Sub Cria_TabelaDeCampo()

        glbSQL = "CREATE TABLE Var_TabelaDeCampo ("
        glbSQL = glbSQL & "cdTipoCadastro INTEGER,"
        glbSQL = glbSQL & "nrCampoBoletim INTEGER,"
        glbSQL = glbSQL & "cdTabelaCampo TEXT (10),"
        glbSQL = glbSQL & "dsTabelaCampo TEXT (20)"
        glbSQL = glbSQL & ")"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE Var_TabelaDeCampo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Var_TabelaDeCampo PRIMARY KEY CLUSTERED"
            ' With cdTabelaCampo in the key, field (5, 12) can hold codes 'A' and 'B' as two rows,
            ' while a second row with 'A' is rejected.
            glbSQL = glbSQL & "(cdTipoCadastro,nrCampoBoletim,cdTabelaCampo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        Else
            glbSQL = "CREATE INDEX PrimaryKeyVARTC ON Var_TabelaDeCampo"
            glbSQL = glbSQL & "(cdTipoCadastro,nrCampoBoletim,cdTabelaCampo) WITH PRIMARY"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates Var_TiposDeCadastro with cdTipoCadastro as its only key column, so there is exactly
    ''' one row per type.
    ''' </summary>
    Public Sub Cria_TiposDeCadastro()

        glbSQL = "CREATE TABLE Var_TiposDeCadastro ("
        glbSQL = glbSQL & "cdTipoCadastro INTEGER,"
        glbSQL = glbSQL & "dsTipoCadastro TEXT (50),"
        glbSQL = glbSQL & "qtFichasInformacao INTEGER,"
        ' The ficha slots are fixed column pairs numbered 1 to 6 rather than rows, so storing a
        ' seventh would need another nmFicha/qtCamposFicha pair in this statement.
        glbSQL = glbSQL & "nmFicha1 TEXT (10),"
        glbSQL = glbSQL & "qtCamposFicha1 INTEGER,"
        glbSQL = glbSQL & "nmFicha2 TEXT (10),"
        glbSQL = glbSQL & "qtCamposFicha2 INTEGER,"
        glbSQL = glbSQL & "nmFicha3 TEXT (10),"
        glbSQL = glbSQL & "qtCamposFicha3 INTEGER,"
        glbSQL = glbSQL & "nmFicha4 TEXT (10),"
        glbSQL = glbSQL & "qtCamposFicha4 INTEGER,"
        glbSQL = glbSQL & "nmFicha5 TEXT (10),"
        glbSQL = glbSQL & "qtCamposFicha5 INTEGER,"
        glbSQL = glbSQL & "nmFicha6 TEXT (10),"
        glbSQL = glbSQL & "qtCamposFicha6 INTEGER,"
        glbSQL = glbSQL & "idTipoTabela INTEGER"
        glbSQL = glbSQL & ")"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' With a single-column key, a second row with the same cdTipoCadastro is rejected once the
        ' key exists, whichever branch created it.
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE Var_TiposDeCadastro WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Var_TiposDeCadastro PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoCadastro)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        Else
            glbSQL = "CREATE INDEX PrimaryKeyVARTDC ON Var_TiposDeCadastro"
            glbSQL = glbSQL & "(cdTipoCadastro) WITH PRIMARY"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub
End Module
