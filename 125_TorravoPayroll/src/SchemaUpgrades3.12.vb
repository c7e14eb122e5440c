' Schema upgrade steps that add lookup tables to the company database by building SQL in the
' shared glbSQL string and passing it to supCreateRecordset. Each step overwrites glbSQL, so every
' statement must be fully built just before the call that runs it. Each table follows the same
' order: create it, add a clustered primary key, then seed rows. One table is copied from existing
' InstalacaoRais data; the other is dropped, rebuilt and filled with fixed rows on every run.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades3

    ''' <summary>
    ''' Builds InstalacaoRaisAssociativa keyed by CdFilial and seeds it with one row taken from
    ''' InstalacaoRais. All work sits inside the audit check, so nothing runs when that check
    ''' returns nonzero.
    ''' </summary>
    Private Sub zzz_CriaTabelaInstalacaoAssociativa()

        ' The whole create, key and copy sequence depends on this call returning 0; any other
        ' result skips it, including the read of InstalacaoRais.
        If AuditaBaseDados_AuditaDB("GP", "InstalacaoRaisAssociativa", " ", " ", 0) = 0 Then
            glbSQL = "CREATE TABLE InstalacaoRaisAssociativa ("
            glbSQL = glbSQL & "CdFilial SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdSindicatoAssociativa1 SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoAssociativa2 SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoSindical SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoAssistencial SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoConfederativa SMALLINT"
            glbSQL = glbSQL & ")"
            ' The result is ignored, so a failed create is not detected here, and the following
            ' ALTER and INSERT still run.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
            End If

            ' The primary key is added in a separate statement after CREATE because ALTER TABLE
            ' needs the table to exist already.
            glbSQL = "ALTER TABLE InstalacaoRaisAssociativa WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoRaisAssociativa PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdFilial)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
            End If


            glbSQL = "Select * from InstalacaoRais "
            Dim rs As DAORecordset
            ' rs is filled through the optional last argument and holds the InstalacaoRais rows
            ' used as the seed source.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbReadOnly, glbPlataforma, rs) Then
            End If

            ' Only the current first row is read and there is no MoveNext, so at most one row is
            ' copied; an empty InstalacaoRais leaves the new table empty.
            If Not rs.EOF Then

                glbSQL = "INSERT INTO InstalacaoRaisAssociativa ("
                glbSQL = glbSQL & "CdFilial, "

                glbSQL = glbSQL & "cdSindicatoAssociativa1, "
                glbSQL = glbSQL & "cdSindicatoAssociativa2, "
                glbSQL = glbSQL & "cdSindicatoSindical, "
                glbSQL = glbSQL & "cdSindicatoAssistencial, "

                glbSQL = glbSQL & "cdSindicatoConfederativa) "
                glbSQL = glbSQL & "VALUES ("

                ' CdFilial is always written as 0 rather than taken from the source. For example,
                ' source codes 3, 5, 7, 9, 11 produce "VALUES (0,3, 5, 7, 9, 11)".
                glbSQL = glbSQL & 0 & ","
                ' Field values are concatenated unquoted, so each must render as a numeric SQL
                ' literal for the INSERT to parse.
                glbSQL = glbSQL & rs("cdSindicatoAssociativa1").Value & ", "
                glbSQL = glbSQL & rs("cdSindicatoAssociativa2").Value & ", "
                glbSQL = glbSQL & rs("cdSindicatoSindical").Value & ", "
                glbSQL = glbSQL & rs("cdSindicatoAssistencial").Value & ", "
                glbSQL = glbSQL & rs("cdSindicatoConfederativa").Value

                glbSQL = glbSQL & ")"

                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
                End If
            End If
            ' The recordset is closed on both the EOF and the non-EOF paths, once the copy
            ' decision has been made.
            rs.Close()
            rs = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Creates RaisGrauInstrucao once, guarded by the audit check, then rebuilds RaisGrauInstrucao2
    ''' unconditionally and seeds it with eleven coded descriptions numbered 1 to 11.
    ''' </summary>
    Public Sub CreateRaisGrauInstrucaoTable()

        Dim pSQL As String = ""
        Dim PDesc As String = ""

        ' Any runtime error in the steps below is skipped and execution continues with the next
        ' statement, so a failing step does not stop the later inserts.
        On Error Resume Next

        ' Only this first table is guarded; everything from the DROP onward runs on every call.
        If AuditaBaseDados_AuditaDB("GP", "RaisGrauInstrucao", " ", " ", 0) = 0 Then

            glbSQL = "CREATE TABLE RaisGrauInstrucao ("
            glbSQL = glbSQL & "cdGrauInstrucao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdGrauInstrucaoRais SMALLINT)"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma)

            glbSQL = "ALTER TABLE RaisGrauInstrucao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_RaisGrauInstrucao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdGrauInstrucao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma)

        End If


        ' The table is dropped before it is recreated, so repeated calls do not hit primary-key
        ' duplicates on the seed inserts. If the drop raises because the table does not exist yet,
        ' On Error Resume Next lets the rebuild go on.
        glbSQL = "Drop Table RaisGrauInstrucao2"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If

        ' The dsGrauInstrucao2 width of 200 holds the longest seed text below, which is about 120
        ' characters.
        glbSQL = "CREATE TABLE RaisGrauInstrucao2 ("
        glbSQL = glbSQL & "cdGrauInstrucao2 SMALLINT NOT NULL,"
        glbSQL = glbSQL & "dsGrauInstrucao2 VARCHAR(200))"
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
        glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma)

        ' The key on cdGrauInstrucao2 makes each code unique, so a repeated code in the seed list
        ' would make that INSERT fail.
        glbSQL = "ALTER TABLE RaisGrauInstrucao2 WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_RaisGrauInstrucao2 PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdGrauInstrucao2)"
        glbSQL = glbSQL & " ON [PRIMARY]"
        Call supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa,
                       glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma)


        ' Each statement is pSQL joined to PDesc. Because PDesc starts with a space, the result
        ' reads "...dsGrauInstrucao2)  VALUES(01,'...')".
        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' The leading zero in 01 is part of a numeric literal, so the SMALLINT column stores 1.
        ' The text contains no single quote, so it does not break the SQL string.
        PDesc = " VALUES(01,'Analfabeto, inclusive o que, embora tenha recebido instrução, não se alfabetizou.')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If

        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        PDesc = " VALUES(02,'Até o 5º ano incompleto do ensino fundamental (antiga 4º série) que se tenha alfabetizado sem ter frequentado escola regular.')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If

        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        PDesc = " VALUES(03,'5º ano completo do ensino fundamental.')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If

        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        PDesc = " VALUES(04,'do 6º ao 9º ano do ensino fundamental incompleto (antiga 5º à 8º série).')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If

        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        PDesc = " VALUES(05,'Ensino Fundamental completo.')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If

        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        PDesc = " VALUES(06,'Ensino médio incompleto.')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If


        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        PDesc = " VALUES(07,'Ensino médio completo.')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If

        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        PDesc = " VALUES(08,'Educação superior incompleta.')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If

        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        PDesc = " VALUES(09,'Educação superior completa.')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If
        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Codes 10 and 11 continue the sequence without leading zeros, ending the list at eleven
        ' rows in ascending code order.
        PDesc = " VALUES(10,'Mestrado Completo')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If
        pSQL = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        PDesc = " VALUES(11,'Doutorado Completo')"
        If supCreateRecordset(pSQL & PDesc, 128, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then
        End If


    End Sub

End Module
