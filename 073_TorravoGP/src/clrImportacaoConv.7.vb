' Fills null columns of MovimentoTransporte with default values and collects the key column names
' of a table's indexes from the SQL Server system catalog. Both methods build their statement in
' the shared glbSQL and run it through supCreateRecordset against either the company or the
' general database connection. ProcuraIndices reads its rows from glbSnapShot, which it expects
' supCreateRecordset to have opened, and leaves its result in glbItemSelect. It also relies on
' locTabela and locBanco being set before it is called.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrImportacaoConv
    Inherits SUControlador

    ''' <summary>
    ''' Runs one UPDATE per column, and each one touches only rows where that column is null, so
    ''' existing values are kept and a second run changes nothing further. The result of
    ''' supCreateRecordset is not acted on, so every statement is sent whether or not the earlier
    ''' ones succeeded.
    ''' </summary>
    Public Sub inicializaCamposMovimentoTrans()
        ' Only nrCartao receives a text value, a blank passed through supDuplicaAspas; the
        ' quantity columns below are set to 0.
        glbSQL = "UPDATE MovimentoTransporte set nrCartao = """ & supDuplicaAspas(" ") & """"
        glbSQL = glbSQL & " where nrCartao is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        ' After these updates, reads of the quantity columns find a number instead of null.
        glbSQL = "UPDATE MovimentoTransporte set qtDiasPeriodo = 0"
        glbSQL = glbSQL & " where qtDiasPeriodo is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtExtra = 0"
        glbSQL = glbSQL & " where QtExtra is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtExtraInformado = 0"
        glbSQL = glbSQL & " where QtExtraInformado is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtDevolvida = 0"
        glbSQL = glbSQL & " where QtDevolvida is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtTotal = 0"
        glbSQL = glbSQL & " where QtTotal is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtExtra = 0"
        glbSQL = glbSQL & " where QtExtra is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtExtraInformado = 0"
        glbSQL = glbSQL & " where QtExtraInformado is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtDevolvida = 0"
        glbSQL = glbSQL & " where QtDevolvida is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtTotal = 0"
        glbSQL = glbSQL & " where QtTotal is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtExtra = 0"
        glbSQL = glbSQL & " where QtExtra is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtExtraInformado = 0"
        glbSQL = glbSQL & " where QtExtraInformado is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtDevolvida = 0"
        glbSQL = glbSQL & " where QtDevolvida is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoTransporte set QtTotal = 0"
        glbSQL = glbSQL & " where QtTotal is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.INSERT_UPDATE_DELETE, glbPlataforma) Then

        End If
    End Sub


    ''' <summary>
    ''' Builds glbItemSelect as a list of the columns in index id 1 of locTabela, followed by those
    ''' of index id 2, each written as name plus ";+" after a leading "+". Example: if index 1
    ''' covers Codigo and index 2 covers Data and Codigo, the result is "+Codigo;+Data;+Codigo;+",
    ''' so a column that belongs to both indexes appears twice.
    ''' </summary>
    Private Sub ProcuraIndices()
        ' The joins link each index key row in sysindexkeys to its index, to its column name in
        ' syscolumns and to its owning table in sysobjects.
        glbSQL = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
        glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
        glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
        glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
        glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
        glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
        ' Single quotes in locTabela are doubled so the table name stays inside the SQL string
        ' literal, and xtype 'U' limits the match to user tables.
        glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & Replace(locTabela, "'", "''") & "'"
        glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
        ' In the SQL Server catalog indid 1 is the clustered index; the second query below reads
        ' indid 2.
        glbSQL = glbSQL & " and sysindexes.indid = 1"

        ' locBanco = 1 queries the company database; any other value uses the general connection.
        If locBanco = 1 Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.READ_ONLY_FORWARD_ONLY, glbPlataforma) Then
                ' On failure glbItemSelect keeps whatever it held before this call, because it is
                ' only reset below this point.
                Exit Sub
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.READ_ONLY_FORWARD_ONLY, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' The leading "+" means every column name ends up with "+" before it and ";" after it.
        glbItemSelect = "+"

        Do Until glbSnapShot.EOF
            glbItemSelect = glbItemSelect & (glbSnapShot("campo").Value & ";+")
            glbSnapShot.MoveNext()
        Loop

        ' The recordset is closed here before the next query reuses glbSnapShot.
        glbSnapShot.Close()

        glbSQL = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
        glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
        glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
        glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
        glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
        glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & Replace(locTabela, "'", "''") & "'"
        glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
        glbSQL = glbSQL & " and sysindexes.indid = 2"

        If locBanco = 1 Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.READ_ONLY_FORWARD_ONLY, glbPlataforma) Then
                Exit Sub
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.READ_ONLY_FORWARD_ONLY, glbPlataforma) Then
                ' A failure here leaves glbItemSelect holding only the index 1 columns, already
                ' ending in ";+".
                Exit Sub
            End If
        End If

        ' These columns are appended to the list from the first pass rather than starting a new
        ' one.
        Do Until glbSnapShot.EOF
            glbItemSelect = glbItemSelect & (glbSnapShot("campo").Value & ";+")
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()
    End Sub


End Class
