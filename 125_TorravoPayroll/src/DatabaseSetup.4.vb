' Schema-upgrade routines that add missing columns and tables, each guarded by an AuditaBaseDados
' check so the ALTER or CREATE runs only when that check returns false. Company tables (LIQUIDO,
' HORARIO, ENTIDADEEXTERNA) are changed through glbDataBaseEmpresa, while the eSocial reference
' tables go to glbDatabase. Every statement is built in the shared glbSQL buffer and run by
' supCreateRecordset, with failures reported by subTrataErro. The natureza-rubrica table is
' emptied and refilled on each call, and single rows are written as UPDATE or INSERT depending on
' ExistsNaturezaRubrica.
Imports SULibrary
Imports VBLibrary

Partial Module DatabaseSetup

    Private Sub subAtualizaTabela_LIQUIDO()
        ' Because of this guard, running the upgrade again skips the ALTER once AuditaBaseDados
        ' reports DTGRAVACAO as present.
        If Not AuditaBaseDados("GP", "LIQUIDO", "DTGRAVACAO", "", 0) Then
            glbSQL = "ALTER TABLE LIQUIDO " & _
                     "ADD DTGRAVACAO DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
            End If
        End If
    End Sub

    Private Sub subAtualizaTabela_HORARIO()
        If Not AuditaBaseDados("GP", "HORARIO", "InHorarioFlexivel", "", 0) Then
            ' A NOT NULL column added to a table that already has rows needs the DEFAULT, which
            ' gives every existing row the value 0.
            glbSQL = "ALTER TABLE HORARIO ADD InHorarioFlexivel INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                ' Leaving here skips the second column when the first ALTER fails.
                Exit Sub
            End If
        End If
        If Not AuditaBaseDados("GP", "HORARIO", "InIntervaloJornada", "", 0) Then
            ' Existing rows get 1 here, unlike InHorarioFlexivel, which starts at 0.
            glbSQL = "ALTER TABLE HORARIO ADD InIntervaloJornada INT NOT NULL DEFAULT 1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
            End If
        End If
    End Sub

    Private Sub subAtualizaTabela_EntidadeExterna()
        If Not AuditaBaseDados("GP", "ENTIDADEEXTERNA", "tpLogradouro", "", 0) Then
            ' The default is a single space, so existing rows satisfy NOT NULL.
            glbSQL = "ALTER TABLE ENTIDADEEXTERNA ADD tpLogradouro VARCHAR(10) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If
        If Not AuditaBaseDados("GP", "EntidadeExterna", "cdTipoLogradouro", "", 0) Then
            glbSQL = "ALTER TABLE EntidadeExterna ADD cdTipoLogradouro SMALLINT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
            End If
        End If
    End Sub

    Private Sub subCriaTabelas_eSocial_CAMPO_ITEM()
        ' With "GPG" and an empty column name, the check covers the whole table rather than one
        ' column.
        If Not AuditaBaseDados("GPG", "eSocial_Campo", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_Campo ("
            glbSQL &= " ID INT NOT NULL,"
            glbSQL &= " NM_CAMPO VARCHAR(30) NOT NULL,"
            glbSQL &= " DS_CAMPO VARCHAR(600) NOT NULL DEFAULT ' ',"
            glbSQL &= " DS_TEXTO VARCHAR(MAX) NOT NULL DEFAULT ' ',"
            glbSQL &= " PRIMARY KEY(ID))"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
            ' The unique index is created only together with a new table, so NM_CAMPO values
            ' cannot repeat.
            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_Campo ON eSocial_Campo (NM_CAMPO)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If
        If Not AuditaBaseDados("GPG", "eSocial_CampoItem", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_CampoItem ("
            glbSQL &= " ID INT NOT NULL,"
            ' The foreign key needs eSocial_Campo to exist, so this table must be created after
            ' it. The Exit Sub calls above prevent this step when that creation failed.
            glbSQL &= " ID_CAMPO INT NOT NULL FOREIGN KEY REFERENCES eSocial_Campo(ID),"
            glbSQL &= " CD_ITEM VARCHAR(20) NOT NULL DEFAULT ' ',"
            glbSQL &= " DS_ITEM VARCHAR(256) NOT NULL DEFAULT ' ',"
            glbSQL &= " DS_OBS VARCHAR(MAX) NOT NULL DEFAULT ' ', "
            glbSQL &= " PRIMARY KEY(ID))"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
            End If
        End If
    End Sub

    Public Sub subCriaTabela_eSocial_NATUREZARUBRICA_5150102()
        If Not AuditaBaseDados("GPG", "eSocial_NATUREZARUBRICA", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_NATUREZARUBRICA ("
            glbSQL &= " cdNaturezaRubrica INT NOT NULL,"
            glbSQL &= " NM_CAMPO VARCHAR(100) NOT NULL,"
            glbSQL &= " DS_CAMPO VARCHAR(2000) NOT NULL DEFAULT ' ',"
            glbSQL &= " PRIMARY KEY(cdNaturezaRubrica))"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If
        ' This DELETE runs on every call, even when the table already existed, so the contents
        ' always match what PopulaNaturezaRubrica writes next.
        glbSQL = "DELETE FROM eSocial_NATUREZARUBRICA"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        PopulaNaturezaRubrica()
    End Sub

    ''' <summary>
    ''' Apostrophes are doubled before the text is placed inside SQL quotes, so a name such as
    ''' O'Neil is sent as 'O''Neil'.
    ''' </summary>
    Private Sub execSQLNATUREZARUBRICA(ByVal cdNaturezaRubrica As Short, ByVal nmCampo As Object, ByVal dsCampo As String)
        ' Choosing UPDATE for an existing code avoids a primary-key violation on
        ' cdNaturezaRubrica.
        If ExistsNaturezaRubrica(cdNaturezaRubrica) Then
            glbSQL = "UPDATE eSocial_NATUREZARUBRICA SET "
            glbSQL &= "NM_CAMPO = '" & Replace(CStr(nmCampo), "'", "''") & "'"
            glbSQL &= ", DS_CAMPO = '" & Replace(dsCampo, "'", "''") & "'"
            glbSQL &= " WHERE "
            glbSQL &= "cdNaturezaRubrica = " & cdNaturezaRubrica
        Else
            glbSQL = "INSERT INTO eSocial_NATUREZARUBRICA "
            glbSQL &= "(cdNaturezaRubrica, NM_CAMPO, DS_CAMPO) "
            glbSQL &= " VALUES "
            glbSQL &= "(" & cdNaturezaRubrica & ",'" & Replace(CStr(nmCampo), "'", "''") & "'," & "'" & Replace(dsCampo, "'", "''") & "'" & ")"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then subTrataErro()
    End Sub

    Public Function ExistsNaturezaRubrica(ByVal PValor) As Boolean
        Dim myRsTemp As DAORecordset
        ' TOP 1 reads at most one row, and EOF on the result means no row has this code.
        If Not supCreateRecordset("Select top 1 * from eSocial_NATUREZARUBRICA where cdNaturezaRubrica = " & PValor, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, myRsTemp) Then
            ' When the query fails, the function keeps its default False, so the caller falls back
            ' to an INSERT.
            subTrataErro()
        Else
            ExistsNaturezaRubrica = Not (myRsTemp.EOF)
            ' The recordset is closed before its reference is dropped.
            myRsTemp.Close()
            myRsTemp = Nothing
        End If
    End Function

End Module
