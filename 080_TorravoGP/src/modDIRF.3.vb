' Moves five settings tables from their ComprovanteLazer names to ComprovanteLaser names inside
' the company database. Each table gets the same three steps: create the new table, copy every row
' from the old one with INSERT ... SELECT *, then drop the old table. Every statement is built in
' the shared global glbSQL. Each one is run through supCreateRecordset against glbDataBaseEmpresa,
' so glbSQL holds only the last statement sent when the routine ends. The five blocks do not
' depend on each other and can run in any subset.
Imports System.Drawing.Text
Imports Microsoft.Win32
Imports System.Net.Mail
Imports GP.Comum
Imports SULibrary
Imports System.Net.WebRequestMethods
Imports SUControls

Partial Module modDIRF
    ''' <summary>
    ''' Each block runs only when AuditaBaseDados returns False for the new table name. A table for
    ''' which it returns True is left alone, and so is its old Lazer copy.
    ''' </summary>
    Private Sub zzz_AtualizaLaser()
        ' The first block creates the new installation table with 6 columns: cdFormatacao,
        ' cdTabela, nmArquivo, nrOrdem1, nrOrdem2 and cdIndicador1.
        If Not AuditaBaseDados("GP", "ComprovanteLaserInstalacao", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ComprovanteLaserInstalacao ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "nmArquivo varchar (150), "
            glbSQL = glbSQL & "nrOrdem1 SMALLINT,"
            glbSQL = glbSQL & "nrOrdem2 SMALLINT,"
            ' The last column carries no trailing comma, because a comma right before the closing
            ' parenthesis would make the CREATE TABLE invalid.
            glbSQL = glbSQL & "cdIndicador1 SMALLINT"
            glbSQL = glbSQL & ")"
            ' The table must exist before the INSERT below, or the copy has nowhere to go.
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            ' SELECT * maps columns by position, not by name. The old table must therefore have
            ' exactly these 6 columns in this order, with compatible types. Otherwise the insert
            ' fails or puts values in the wrong columns.
            glbSQL = "INSERT INTO ComprovanteLaserInstalacao SELECT * FROM  ComprovanteLazerInstalacao"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            ' The drop comes last so the rows are already in the new table when the old one is
            ' removed. Running it before the INSERT would lose them.
            glbSQL = "DROP TABLE ComprovanteLazerInstalacao"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If
        ' The field table is created with 13 columns. nmCampo and dsCampo are limited to 60
        ' characters, so the positional copy below relies on the old values fitting those sizes.
        If Not AuditaBaseDados("GP", "ComprovanteLaserCampos", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ComprovanteLaserCampos ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "nmCampo VARCHAR (60),"
            glbSQL = glbSQL & "dsCampo VARCHAR (60),"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrLargura SMALLINT,"
            glbSQL = glbSQL & "TpCampo SMALLINT,"
            glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
            glbSQL = glbSQL & "dsMascara VARCHAR (60),"
            glbSQL = glbSQL & "sqClassificacao SMALLINT"
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            glbSQL = "INSERT INTO ComprovanteLaserCampos SELECT * FROM  ComprovanteLazerCampos"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            glbSQL = "DROP TABLE ComprovanteLazerCampos"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If
        ' The destination field table repeats the 13-column layout, but nmCampo and dsCampo are
        ' widened to 100. The copy from the old table has the same positional column order
        ' requirement.
        If Not AuditaBaseDados("GP", "ComprovanteLaserCamposDestino", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ComprovanteLaserCamposDestino ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "nmCampo VARCHAR (100),"
            glbSQL = glbSQL & "dsCampo VARCHAR (100),"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrLargura SMALLINT,"
            glbSQL = glbSQL & "TpCampo SMALLINT,"
            glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
            glbSQL = glbSQL & "dsMascara VARCHAR (60),"
            glbSQL = glbSQL & "sqClassificacao SMALLINT"
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            glbSQL = "INSERT INTO ComprovanteLaserCamposDestino SELECT * FROM  ComprovanteLazerCamposDestino"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            glbSQL = "DROP TABLE ComprovanteLazerCamposDestino"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If

        ' The format table has 11 columns. nmArquivo and nmArquivoDestino are 150 characters, and
        ' dsSeparadorCampo is 3. The old ComprovanteLazerFormato table must match this order for
        ' the SELECT * copy.
        If Not AuditaBaseDados("GP", "ComprovanteLaserFormato", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ComprovanteLaserFormato ("
            glbSQL = glbSQL & "cdFormatacao smallint, "
            glbSQL = glbSQL & "cdTabela smallint, "
            glbSQL = glbSQL & "dsFormatacao varchar (60), "
            glbSQL = glbSQL & "nmArquivo varchar (150), "
            glbSQL = glbSQL & "nmArquivoDestino varchar (150), "
            glbSQL = glbSQL & "tpFormatacao smallint, "
            glbSQL = glbSQL & "dsSeparadorCampo varchar (3), "
            glbSQL = glbSQL & "inConsideraCabecalho smallint, "
            glbSQL = glbSQL & "dsFormatoData varchar (20), "
            glbSQL = glbSQL & "inAnoQuatroDigitos smallint, "
            glbSQL = glbSQL & "dsDelimitadorData varchar (20)"
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            glbSQL = "INSERT INTO ComprovanteLaserFormato SELECT * FROM  ComprovanteLazerFormato"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            glbSQL = "DROP TABLE ComprovanteLazerFormato"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If

        ' The origin field table is the last of the five. It keeps the 13-column field layout,
        ' with nmCampo at 60 and dsCampo at 100, and uses the same create, copy, drop order.
        If Not AuditaBaseDados("GP", "ComprovanteLaserOrigem", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ComprovanteLaserOrigem ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "nmCampo VARCHAR (60),"
            glbSQL = glbSQL & "dsCampo VARCHAR (100),"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrLargura SMALLINT,"
            glbSQL = glbSQL & "TpCampo SMALLINT,"
            glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
            glbSQL = glbSQL & "dsMascara VARCHAR (60),"
            glbSQL = glbSQL & "sqClassificacao SMALLINT"
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            glbSQL = "INSERT INTO ComprovanteLaserOrigem SELECT * FROM  ComprovanteLazerOrigem"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            glbSQL = "DROP TABLE ComprovanteLazerOrigem"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If

    End Sub
End Module
