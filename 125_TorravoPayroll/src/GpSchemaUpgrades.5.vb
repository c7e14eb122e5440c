' Schema upgrade steps for the payroll database. Three routines create dated history tables when
' AuditaBaseDados returns False for them, and two routines restructure the PPP exam and LTCAT
' tables in the company database. Every step builds its SQL in the shared glbSQL variable and runs
' it through supCreateRecordset, so each statement replaces the previous text. subCriaTabelaPPPEPI
' moves exam descriptions into a numbered PppNaturezaExames lookup, then numbers PppLtcat rows
' within each cdMatricula and sqContrato pair and copies them into PppEPI.
' subAtualizaTabelaLTCATKey drops the constraints it finds on PppLtcat and rebuilds the primary
' key on cdMatricula, sqContrato and nrSequencia, so that column must already exist and be filled.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Module GpSchemaUpgrades

    ''' <summary>
    ''' Runs against glbDatabase only when AuditaBaseDados returns False for the table, and hands a
    ''' failed CREATE to subTrataErro. Putting DtReferencia in the clustered key lets the same
    ''' CdDesligamento and cdEmpresa pair be stored once per reference date.
    ''' </summary>
    Private Sub CriarTabela_TIPODESLIGAMENTO_HISTORICO()
        If Not AuditaBaseDados("GPG", "TIPODESLIGAMENTO_HISTORICO", "", "", 0) Then
        glbSQL = "CREATE TABLE TIPODESLIGAMENTO_HISTORICO("
        glbSQL = glbSQL + "    cdEmpresa smallint NOT NULL,"
        glbSQL = glbSQL + "    CdDesligamento smallint NOT NULL,"
        glbSQL = glbSQL + "    InRecolheGrfp varchar(1) NULL,"
        glbSQL = glbSQL + "    DsDesligamento varchar(50) NULL,"
        glbSQL = glbSQL + "    CdRais smallint NULL,"
        glbSQL = glbSQL + "    CdCaged smallint NULL,"
        glbSQL = glbSQL + "    InAvisoPrevio varchar(1) NULL,"
        glbSQL = glbSQL + "    cdTipoMediaAvisoPrevio smallint NULL,"
        glbSQL = glbSQL + "    nrDiasAvisoPrevio smallint NULL,"
        glbSQL = glbSQL + "    DtReferencia DATE NOT NULL,"
        ' SQL Server keeps constraint names unique per schema, so this key name must not repeat
        ' any other table's constraint name.
        glbSQL = glbSQL + "  CONSTRAINT Idx033_PrimaryKey_historico PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + " ("
        glbSQL = glbSQL + "    CdDesligamento ASC,"
        glbSQL = glbSQL + "    cdEmpresa ASC,"
        glbSQL = glbSQL + "    DtReferencia Asc"
        glbSQL = glbSQL + " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
        glbSQL = glbSQL + " )"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then subTrataErro()
        End If
    End Sub

    ''' <summary>
    ''' Creates the interval history table under the same AuditaBaseDados guard. The key holds
    ''' vlMesesMinimo, which allows several month ranges per CdDesligamento and company, with
    ''' DtReferencia versioning the whole set.
    ''' </summary>
    Private Sub CriarTabela_INTERVALODESLIGAMENTO_HISTORICO()
        If Not AuditaBaseDados("GPG", "INTERVALODESLIGAMENTO_HISTORICO", "", "", 0) Then
        glbSQL = " CREATE TABLE INTERVALODESLIGAMENTO_HISTORICO("
        glbSQL = glbSQL + "    cdEmpresa smallint NOT NULL,"
        glbSQL = glbSQL + "    CdSaqueFgts varchar(10) NULL,"
        glbSQL = glbSQL + "    pcMultaAtraso float NULL,"
        glbSQL = glbSQL + "    CdDesligamento smallint NOT NULL,"
        glbSQL = glbSQL + "    vlMesesMinimo smallint NOT NULL,"
        glbSQL = glbSQL + "    vlMesesMaximo smallint NULL,"
        glbSQL = glbSQL + "    InSaldoSalario varchar(1) NULL,"
        glbSQL = glbSQL + "    in13Salario varchar(1) NULL,"
        glbSQL = glbSQL + "    cdTipoMedia13Salario smallint NULL,"
        glbSQL = glbSQL + "    InFeriasVencidas varchar(1) NULL,"
        glbSQL = glbSQL + "    pcFeriasVencidas1Terco float NULL,"
        glbSQL = glbSQL + "    pcFeriasVencidas1TercoMedia float NULL,"
        glbSQL = glbSQL + "    pcFeriasProporcionaisTercoMed float NULL,"
        glbSQL = glbSQL + "    cdTipoMediaFeriasVencidas smallint NULL,"
        glbSQL = glbSQL + "    InFeriasProporcionais varchar(1) NULL,"
        glbSQL = glbSQL + "    pcFeriasProporcionais1Terco float NULL,"
        glbSQL = glbSQL + "    cdTipoMediaFeriasProporcionais smallint NULL,"
        glbSQL = glbSQL + "    CdMovimentacaoFgts varchar(2) NULL,"
        glbSQL = glbSQL + "    pcFGTSMulta float NULL,"
        glbSQL = glbSQL + "    InSaldoSalarioAnalitico varchar(1) NULL,"
        glbSQL = glbSQL + "    in14Salario varchar(1) NULL,"
        glbSQL = glbSQL + "    cdTipoMedia14Salario smallint NULL,"
        glbSQL = glbSQL + "    DtReferencia DATE NOT NULL,"
        glbSQL = glbSQL + "CONSTRAINT Idx012_PrimaryKey_historico PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "("
        glbSQL = glbSQL + "  CdDesligamento ASC,"
        glbSQL = glbSQL + "  vlMesesMinimo ASC,"
        glbSQL = glbSQL + "  cdEmpresa ASC,"
        glbSQL = glbSQL + "  DtReferencia Asc"
        glbSQL = glbSQL + ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
        glbSQL = glbSQL + ")"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then subTrataErro()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other two history tables, DtReferencia here is datetime rather than DATE and
    ''' leads the clustered key, so rows are ordered by reference date first.
    ''' </summary>
    Private Sub CriarTabela_IR_HISTORICO()
        If Not AuditaBaseDados("GPG", "IR_HISTORICO", "", "", 0) Then
        glbSQL = " CREATE TABLE IR_HISTORICO("
        glbSQL = glbSQL + "  cdEmpresa smallint NOT NULL,"
        glbSQL = glbSQL + "  cdTabelaIR smallint NOT NULL,"
        glbSQL = glbSQL + "  DtReferencia datetime NOT NULL,"
        glbSQL = glbSQL + "  VlPiso float NULL,"
        glbSQL = glbSQL + "  VlDependente float NULL,"
        glbSQL = glbSQL + "  NrLimiteDependente smallint NULL,"
        glbSQL = glbSQL + "  VDeducaoEstatutario65 float NULL,"
        glbSQL = glbSQL + "  CONSTRAINT Idx014_PrimaryKey_historico PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "  ("
        glbSQL = glbSQL + "     DtReferencia ASC,"
        glbSQL = glbSQL + "     cdTabelaIR Asc,"
        glbSQL = glbSQL + "     cdEmpresa Asc"
        glbSQL = glbSQL + "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
        glbSQL = glbSQL + "  )"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then subTrataErro()
        End If
    End Sub


    ''' <summary>
    ''' Runs two independent blocks, each guarded by AuditaBaseDados. Most statement results are not
    ''' checked, so a block carries on after a failed statement. The snpResultados variable and the
    ''' iContador counter are reused across both blocks.
    ''' </summary>
    Private Sub subCriaTabelaPPPEPI()

        Dim snpResultados As DAORecordset
        Dim iSequencia As Short
        Dim vContador As Double
        Dim iContador As Short
        Dim sNomeNatureza As String
        Dim vNatureza() As String
        sNomeNatureza = ""
        ' The first block replaces the free-text dsExame in PppExames with a numeric cdNatureza
        ' that points to the new PppNaturezaExames lookup.
        If AuditaBaseDados("GP", "PppNaturezaExames", " ", " ", 0) = False Then

            glbSQL = "CREATE TABLE PppNaturezaExames ("
            glbSQL = glbSQL + "cdNatureza INT NOT NULL,"
            glbSQL = glbSQL + "dsNatureza VARCHAR(70))"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE PppNaturezaExames WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_PppNaturezaExames PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdNatureza)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If


            ' The DEFAULT 0 lets a NOT NULL column be added to a table that already has rows.
            ' Every existing exam starts with code 0 until the pass below updates it.
            glbSQL = "ALTER TABLE PppExames ADD cdNatureza INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

            ' Slot 0 is never used, so codes start at 1 and an upper bound of 0 means the list is
            ' still empty.
            ReDim vNatureza(0)

            '###Preenchendo a tabela PppNaturezaExames###
            glbSQL = "SELECT DISTINCT dsExame, cdNatureza, dsExame As dsNatureza INTO Ppptemporario FROM PppExames ORDER BY dsExame"
            ' SELECT INTO builds Ppptemporario with one row per distinct dsExame, because
            ' cdNatureza is still 0 everywhere. dsNatureza starts as a copy of dsExame and is
            ' overwritten below.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If
            glbSQL = "SELECT * FROM Ppptemporario ORDER BY dsExame"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpResultados) Then
            End If
                Do While Not snpResultados.EOF()

                    ' Descriptions are compared after removing accents, passing through LimpaDados
                    ' and trimming. Spellings that differ only in accents or outer spaces then
                    ' share one code.
                    sNomeNatureza = glbGenericas.RetiraAcentuacao(snpResultados("DsExame").Value)
                    sNomeNatureza = LimpaDados(sNomeNatureza, 0)
                    sNomeNatureza = Trim(sNomeNatureza)


                    ' Linear search of the names already seen. On a match, the GoTo leaves the
                    ' loop with iContador still on the matching index. For example, if the list is
                    ' ("", "RAIO X"), a second "RAIO X " trims to a match and gets code 1.
                    For iContador = 1 To UBound6(vNatureza, 1)
                        If sNomeNatureza = vNatureza(iContador) Then
                            GoTo lb_Atualiza_Temp
                        End If
                    Next iContador
                    ' On no match, the name is appended and takes the new upper bound as its code.
                    ' The first name in an empty list gets 1, because the For 1 To 0 loop does not
                    ' run.
                    ReDim Preserve vNatureza(UBound6(vNatureza, 1) + 1)
                    iContador = UBound6(vNatureza, 1)
                    vNatureza(iContador) = sNomeNatureza
lb_Atualiza_Temp:
                    ' String literals use double quotes, with embedded quotes doubled. The WHERE
                    ' clause matches the raw dsExame, not the normalized name, so each original
                    ' spelling row receives its group's code.
                    glbSQL = "UPDATE PppTemporario SET dsNatureza = """ & Replace(sNomeNatureza, """", """""") & """, "
                    glbSQL = glbSQL & " cdNatureza = """ & iContador & """"
                    glbSQL = glbSQL & " WHERE dsExame = """ & Replace(snpResultados("DsExame").Value & "", """", """""") & """"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    End If
                    snpResultados.MoveNext()
                Loop

                snpResultados.Close()


            '### Preencher campo codigo no dbExames ###
            glbSQL = "SELECT * FROM PppTemporario ORDER BY cdNatureza"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpResultados) Then
            End If
                Do While Not snpResultados.EOF()
                    ' The second pass copies each temporary code back to every PppExames row with
                    ' the same dsExame. It must run before dsExame is dropped at the end of the
                    ' block.
                    glbSQL = "UPDATE PppExames SET cdNatureza = " & snpResultados("cdNatureza").Value
                    glbSQL = glbSQL & "  WHERE  dsExame = """ & Replace(snpResultados("DsExame").Value & "", """", """""") & """"

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    End If
                    snpResultados.MoveNext()
                Loop

                snpResultados.Close()

            '### Preenchendo a tabela PppNaturezaExames ###
            For iContador = 1 To UBound6(vNatureza, 1)
                ' Inserts one lookup row per distinct normalized name. The array index becomes
                ' cdNatureza, matching the codes written above.
                glbSQL = "INSERT INTO PppNaturezaExames (cdNatureza,dsNatureza) VALUES ("
                glbSQL = glbSQL & iContador & ", """ & Replace(vNatureza(iContador), """", """""") & """)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                End If
            Next iContador

            ' The temporary table is dropped only after both passes have read it. The
            ' PppExames.dsExame column is dropped last, because the update above matches on it.
            glbSQL = "DROP TABLE PppTemporario"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

            '*************Dropa a coluna dsExame de PppExames
            glbSQL = "ALTER TABLE PppExames DROP COLUMN dsExame"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

        End If

        ' The second block adds a sequence number to PppLtcat and builds PppEPI from it.
        If AuditaBaseDados("GP", "PppEPI", " ", " ", 0) = False Then

            ' Existing rows get 0 from the default. When glbPlataforma is 1 and the ALTER
            ' succeeds, the TableDefs collection is refreshed so the new column is visible through
            ' it.
            glbSQL = "ALTER TABLE PppLtcat ADD nrSequencia INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The key includes nrSequencia and nrCertificado. Rows copied from PppLtcat must
            ' therefore have distinct sequence numbers within a cdMatricula and sqContrato pair,
            ' or the same certificate on two rows would collide.
            glbSQL = "CREATE TABLE PppEPI ("
            glbSQL = glbSQL + "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL + "sqContrato INT NOT NULL,"
            glbSQL = glbSQL + "nrSequencia INT NOT NULL,"
            glbSQL = glbSQL + "nrCertificado FLOAT NOT NULL,"
            glbSQL = glbSQL + "inProtecaoEPI INT)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE PppEPI WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_PppEPI PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdMatricula,sqContrato,nrSequencia,nrCertificado)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

            ' vContador and iSequencia hold the current cdMatricula and sqContrato group, and
            ' iContador counts rows within it. The 0 starting values make the first row start a
            ' group unless that row has cdMatricula 0 and sqContrato 0.
            vContador = 0
            iSequencia = 0
            glbSQL = "Select * from PppLtcat Order By cdMatricula, sqContrato, dtInicio"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpResultados) Then
                Exit Sub
            End If


            Do While Not snpResultados.EOF()
                ' Because rows are ordered by cdMatricula, sqContrato, dtInicio, a change in
                ' either key restarts numbering. For example, rows (10,1,Jan), (10,1,Mar),
                ' (10,2,Feb) get nrSequencia 1, 2, 1.
                If (vContador <> snpResultados("cdMatricula").Value) Or (iSequencia <> snpResultados("Sqcontrato").Value) Then
                    vContador = snpResultados("cdMatricula").Value
                    iSequencia = snpResultados("Sqcontrato").Value
                    iContador = 0
                End If

                iContador = iContador + 1

                glbSQL = "UPDATE PppLtcat SET nrSequencia = " & iContador
                glbSQL = glbSQL & " WHERE cdMatricula = " & snpResultados("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & snpResultados("Sqcontrato").Value
                ' Each row is located by its pair plus dtInicio. The date is written as a
                ' #mm/dd/yyyy# literal.
                glbSQL = glbSQL & " AND dtInicio = #" & Format6(snpResultados("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                End If

                snpResultados.MoveNext()
            Loop

            snpResultados.Close()
            ' PppLtcat is read again, so each row now carries the nrSequencia values just written.
            ' The first recordset was opened before those updates.
            glbSQL = "Select * from PppLtcat Order By cdMatricula, sqContrato, dtInicio"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpResultados) Then
                Exit Sub
            End If

            Do While Not snpResultados.EOF()
                ' Copies nrCertificado and inProtecaoEPI with the key columns into PppEPI, one row
                ' per PppLtcat row.
                glbSQL = "INSERT INTO PppEPI  (nrCertificado,cdMatricula,sqContrato,nrSequencia,inProtecaoEPI) VALUES ("
                glbSQL = glbSQL & snpResultados("nrCertificado").Value & ", "
                glbSQL = glbSQL & snpResultados("cdMatricula").Value & ", "
                glbSQL = glbSQL & snpResultados("Sqcontrato").Value & ", "
                glbSQL = glbSQL & snpResultados("nrSequencia").Value & ", "
                glbSQL = glbSQL & snpResultados("inProtecaoEPI").Value & ")"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                End If
                snpResultados.MoveNext()
            Loop


            snpResultados.Close()

        End If

    End Sub
    ''' <summary>
    ''' Replaces the constraints on PppLtcat with a primary key that includes nrSequencia. Calls
    ''' without a recordset argument leave their rows in glbSnapShot, which the loops here read.
    ''' </summary>
    Private Sub subAtualizaTabelaLTCATKey()
        '###Removendo a chave###

        '***************** Busca as dependências *********************

        glbSQL = "SELECT *"
        ' Uses the SQL Server sysobjects and sysindexes catalogs to list objects whose parent_obj
        ' is the PppLtcat table id, such as its key constraints.
        glbSQL = glbSQL & " from sysobjects"
        glbSQL = glbSQL & " WHERE parent_obj in"
        glbSQL = glbSQL & " (Select sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysobjects"
        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = 'PppLtcat')"
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            ' When no dependent object is found, the index names on PppLtcat are used instead, and
            ' each one is dropped as a constraint by name.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "Select sysindexes.*"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = 'PppLtcat'"
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Do Until glbSnapShot.EOF
                        glbSQL = "ALTER TABLE PppLtcat "
                        ' When glbPlataforma is 1 and the drop succeeds, the company database
                        ' TableDefs collection is refreshed after each drop.
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        Else
                            If glbPlataforma = 1 Then
                                glbDataBaseEmpresa.TableDefs.Refresh()
                            End If
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                End If
            Else
                ' Otherwise every dependent object is dropped by name as a constraint, with
                ' failures ignored.
                Do Until glbSnapShot.EOF
                    glbSQL = "ALTER TABLE PppLtcat "
                    glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    End If
                    glbSnapShot.MoveNext()
                Loop
            End If
            glbSnapShot.Close()
        End If

        '***************************************************************************

        glbSQL = "ALTER TABLE PppLtcat WITH NOCHECK ADD"
        ' The new key on (cdMatricula, sqContrato, nrSequencia) relies on the nrSequencia column
        ' and the per-pair numbering that subCriaTabelaPPPEPI writes.
        glbSQL = glbSQL + " CONSTRAINT PK_PPPLTCAT PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdMatricula,sqContrato,nrSequencia)"
        glbSQL = glbSQL + " ON [PRIMARY]"
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

    End Sub

End Module
