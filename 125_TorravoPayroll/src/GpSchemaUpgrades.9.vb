' Upgrades the payroll database schema so that it can be re-run safely. Each upgrade routine asks
' AuditaBaseDados whether a table or column already exists, and it runs the ALTER or CREATE
' statement through supCreateRecordset only when the check fails. Any failure goes to
' subTrataErro. New columns go into the company database (glbDataBaseEmpresa), while the eSocial
' reference tables go into glbDatabase. Every statement is built in the shared global glbSQL, so
' each one must run before the next is assigned.
Imports SULibrary
Imports VBLibrary

Partial Module GpSchemaUpgrades

  Private Sub subAtualizaTabela_LIQUIDO()

    ' The column is only added when the audit reports it missing. It is nullable, so existing
    ' LIQUIDO rows need no value.
    If Not AuditaBaseDados("GP", "LIQUIDO", "DTGRAVACAO", "", 0) Then
      'Incluir campo na tabela Liquido
      '-------------------------------
      glbSQL = "ALTER TABLE LIQUIDO ADD DTGRAVACAO DATETIME NULL"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  Private Sub subAtualizaTabela_HORARIO()

    If Not AuditaBaseDados("GP", "HORARIO", "InHorarioFlexivel", "", 0) Then
      'Incluir campo na tabela HORARIO
      '-------------------------------
      glbSQL = "ALTER TABLE HORARIO ADD InHorarioFlexivel INT NOT NULL DEFAULT 0"

      ' Exit Sub after a failure here skips the second column. Because each column is audited on
      ' its own, a later run retries whichever one is still missing.
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro() : Exit Sub

    End If

    If Not AuditaBaseDados("GP", "HORARIO", "InIntervaloJornada", "", 0) Then
      'Incluir campo na tabela HORARIO
      '-------------------------------
      '( 0 - Não validar qd for Escala 12x36 sucessivo; 1 - VALIDAR jornada de 12x36 cfme ordem seqüencial (CLT) )
      glbSQL = "ALTER TABLE HORARIO ADD InIntervaloJornada INT NOT NULL DEFAULT 1"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ' 14/05/2015 - Necessário criar campo da inclusão da mudança da S.2206 v2.3 (Alteração de Dados Cadastrais do Trabalhador)
  Private Sub subAtualizaTabela_EntidadeExterna()

    If Not AuditaBaseDados("GP", "ENTIDADEEXTERNA", "tpLogradouro", "", 0) Then
      'Incluir campo na tabela ENTIDADEEXTERNA
      '---------------------------------------
      glbSQL = "ALTER TABLE ENTIDADEEXTERNA ADD tpLogradouro VARCHAR(10) NOT NULL DEFAULT ' '"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro() : Exit Sub

    End If

    If Not AuditaBaseDados("GP", "EntidadeExterna", "cdTipoLogradouro", "", 0) Then
      'Incluir campo na tabela EntidadeExterna
      '---------------------------------------
      glbSQL = "ALTER TABLE EntidadeExterna ADD cdTipoLogradouro SMALLINT NULL"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  Private Sub subCriaTabelas_eSocial_CAMPO_ITEM()

    ' These tables are audited under "GPG" and created in glbDatabase, not in the company database
    ' used above.
    If Not AuditaBaseDados("GPG", "eSocial_Campo", "", "", 0) Then
      glbSQL = "CREATE TABLE eSocial_Campo ("
      glbSQL += " ID INT NOT NULL,"
      glbSQL += " NM_CAMPO VARCHAR(30) NOT NULL,"
      glbSQL += " DS_CAMPO VARCHAR(600) NOT NULL DEFAULT ' ',"
      glbSQL += " DS_TEXTO VARCHAR(MAX) NOT NULL DEFAULT ' ',"
      glbSQL += " PRIMARY KEY(ID))"

      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro() : Exit Sub

      ' The unique index makes NM_CAMPO a second key, so inserting a duplicate field name will
      ' fail.
      glbSQL = "CREATE UNIQUE INDEX UX_eSocial_Campo ON eSocial_Campo (NM_CAMPO)"

      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro() : Exit Sub

    End If

    ' eSocial_CampoItem is created only after eSocial_Campo because its foreign key references
    ' eSocial_Campo(ID). The Exit Sub calls above stop the routine before this point if the parent
    ' table or its index failed.
    If Not AuditaBaseDados("GPG", "eSocial_CampoItem", "", "", 0) Then
      glbSQL = "CREATE TABLE eSocial_CampoItem ("
      glbSQL += " ID INT NOT NULL,"
      glbSQL += " ID_CAMPO INT NOT NULL FOREIGN KEY REFERENCES eSocial_Campo(ID),"
      glbSQL += " CD_ITEM VARCHAR(20) NOT NULL DEFAULT ' ',"
      glbSQL += " DS_ITEM VARCHAR(256) NOT NULL DEFAULT ' ',"
      glbSQL += " DS_OBS VARCHAR(MAX) NOT NULL DEFAULT ' ', "
      glbSQL += " PRIMARY KEY(ID))"

      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  Public Sub subCriaTabela_eSocial_NATUREZARUBRICA_5150501()

    If Not AuditaBaseDados("GPG", "eSocial_NATUREZARUBRICA", "", "", 0) Then

      glbSQL = "CREATE TABLE eSocial_NATUREZARUBRICA ("
      glbSQL += " cdNaturezaRubrica INT NOT NULL,"
      glbSQL += " NM_CAMPO VARCHAR(100) NOT NULL,"
      glbSQL += " DS_CAMPO VARCHAR(2000) NOT NULL DEFAULT ' ',"
      glbSQL += " PRIMARY KEY(cdNaturezaRubrica))"

      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro() : Exit Sub

    End If

    ' This delete runs on every call, even when the table already existed, so the contents are
    ' always rebuilt by PopulaNaturezaRubrica. If the delete fails, the routine exits before
    ' repopulating.
    glbSQL = "DELETE FROM eSocial_NATUREZARUBRICA"

    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro() : Exit Sub

    PopulaNaturezaRubrica()

  End Sub

  ''' <summary>
  ''' Upserts one row. ExistsNaturezaRubrica decides between UPDATE and INSERT. nmCampo is an Object
  ''' and is turned into text by concatenation. For example, code 1000 with no existing row produces
  ''' INSERT ... VALUES (1000,'name','desc').
  ''' </summary>
  Private Sub execSQLNATUREZARUBRICA(cdNaturezaRubrica As Short, nmCampo As Object, dsCampo As String)

    If ExistsNaturezaRubrica(cdNaturezaRubrica) Then
      glbSQL = "UPDATE eSocial_NATUREZARUBRICA SET "
      glbSQL = glbSQL & "NM_CAMPO = '" & nmCampo & "'"
      glbSQL = glbSQL & ", DS_CAMPO = '" & dsCampo & "'"
      glbSQL = glbSQL & " WHERE "
      glbSQL = glbSQL & "cdNaturezaRubrica = " & cdNaturezaRubrica
    Else
      glbSQL = "INSERT INTO eSocial_NATUREZARUBRICA "
      glbSQL = glbSQL & "(cdNaturezaRubrica, NM_CAMPO, DS_CAMPO) "
      glbSQL = glbSQL & " VALUES "
      glbSQL = glbSQL & "(" & cdNaturezaRubrica & ",'" & nmCampo & "'," & "'" & dsCampo & "'" & ")"
    End If

    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Call subTrataErro()

  End Sub

  ''' <summary>
  ''' Returns True when a row with this code exists. If the query fails, it reports the error and
  ''' returns False, which makes the caller choose INSERT.
  ''' </summary>
  Public Function ExistsNaturezaRubrica(PValor) As Boolean
    Dim suprs_AuditaBaseDados As DAORecordset = Nothing
    ExistsNaturezaRubrica = False

    If Not supCreateRecordset("Select top 1 * from eSocial_NATUREZARUBRICA where cdNaturezaRubrica = " & PValor, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, suprs_AuditaBaseDados) Then
      Call subTrataErro() : Exit Function
    End If

    ' EOF is False as soon as TOP 1 returns a matching row.
    ExistsNaturezaRubrica = Not suprs_AuditaBaseDados.EOF

    ' The recordset is closed and released before returning, so repeated calls do not leave it
    ' open.
    suprs_AuditaBaseDados.Close() : suprs_AuditaBaseDados = Nothing

  End Function

End Module
