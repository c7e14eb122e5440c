' Recreates a temporary work table under a caller-given name, with a fixed column layout of
' lotação, verba, expense type, entry, amount, account, event and project fields. Each SQL
' statement is built in the shared glbSQL global and passed to supCreateRecordset against
' glbDataBaseEmpresa. The order is always drop, then an optional table-list refresh, then create.
' The value of glbPlataforma picks the DDL dialect.
Imports SULibrary
Imports VBLibrary

Partial Public Module modINTCONTABIL

    ''' <summary>
    ''' On Error Resume Next makes every step continue after an error, and the empty If blocks
    ''' discard each result. A drop that fails because the table does not exist therefore does not
    ''' stop the create.
    ''' </summary>
    Public Sub CriaTabelaTemp(ByVal LocNomeTabela As String)
        On Error Resume Next
        ' Dropping first lets the later CREATE TABLE run against the same name without clashing
        ' with a table from an earlier run.
        glbSQL = "Drop Table " & LocNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

        If glbPlataforma = 1 Then
            ' On platform 1 the TableDefs collection is refreshed after the drop, so the
            ' database's table list no longer shows the dropped table before it is created again.
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' Platform 2 uses bracketed names and types such as varchar, smallint and float, with
        ' every column declared NULL.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE " & LocNomeTabela & " ("
            glbSQL = glbSQL & " [cdTipoIntegracao] [smallint] NULL,"
            glbSQL = glbSQL & " [cdLotacao] [varchar] (50) NULL ,"
            glbSQL = glbSQL & " [nmLotacao] [varchar] (100) NULL ,"
            glbSQL = glbSQL & " [cdVerba] [smallint] NULL ,"
            glbSQL = glbSQL & " [cdEventoRetencao] [varchar] (50) NULL ,"
            glbSQL = glbSQL & " [dsVerba] [varchar] (50) NULL ,"
            glbSQL = glbSQL & " [nrNivelTotalizacao] [INTEGER] NULL ,"
            glbSQL = glbSQL & " [cdTipoDespesa] [varchar] (50) NULL ,"
            glbSQL = glbSQL & " [dsTipoDespesa] [varchar] (50) NULL ,"
            glbSQL = glbSQL & " [dtLancamento] [datetime] NULL ,"
            glbSQL = glbSQL & " [idLancamento] [varchar] (1) NULL ,"
            glbSQL = glbSQL & " [tpNatureza] [varchar] (1) NULL ,"
            glbSQL = glbSQL & " [inRetificacao] [varchar] (1) NULL ,"
            glbSQL = glbSQL & " [vlLotacao] [float] NULL ,"
            glbSQL = glbSQL & " [dsVariavel] [varchar] (200) NULL ,"
            glbSQL = glbSQL & " [dsConta] [varchar] (200) NULL,"

            glbSQL = glbSQL & " [dsContaContabil] [varchar] (200) NULL,"
            glbSQL = glbSQL & " [inDeduzirRetificacao] [smallint] NULL,"
            glbSQL = glbSQL & " [cdEvento] [varchar] (50) NULL,"
            glbSQL = glbSQL & " [dsEvento] [varchar] (50) NULL, "
            glbSQL = glbSQL & " [cdProjeto] [smallint] NULL,"
            glbSQL = glbSQL & " [cdContabilProjeto] [float] NULL, "
            glbSQL = glbSQL & " [cdTipoDespesaRetencao] [smallint] NULL "
            glbSQL = glbSQL & ") "
        Else
            ' All other platforms use TEXT, DOUBLE, LONG and INTEGER types. Here cdVerba is DOUBLE
            ' rather than smallint, and nrNivelTotalizacao is LONG.
            glbSQL = "CREATE TABLE " & LocNomeTabela & " ("
            glbSQL = glbSQL & " cdTipoIntegracao INTEGER,"
            glbSQL = glbSQL & " cdLotacao TEXT (50),"
            glbSQL = glbSQL & " nmLotacao TEXT (100),"
            glbSQL = glbSQL & " cdVerba DOUBLE,"
            glbSQL = glbSQL & " cdEventoRetencao TEXT (50),"
            glbSQL = glbSQL & " dsVerba TEXT (50),"
            glbSQL = glbSQL & " nrNivelTotalizacao LONG,"

            glbSQL = glbSQL & " cdTipoDespesa TEXT (50),"
            glbSQL = glbSQL & " dsTipoDespesa TEXT (50),"
            glbSQL = glbSQL & " dtLancamento datetime,"
            glbSQL = glbSQL & " idLancamento TEXT (1),"
            glbSQL = glbSQL & " tpNatureza TEXT (1),"
            glbSQL = glbSQL & " inRetificacao TEXT (1),"
            glbSQL = glbSQL & " vlLotacao DOUBLE,"
            glbSQL = glbSQL & " dsVariavel TEXT (200),"
            glbSQL = glbSQL & " dsConta TEXT (200),"
            glbSQL = glbSQL & " dsContaContabil TEXT (200),"
            glbSQL = glbSQL & " inDeduzirRetificacao INTEGER,"
            glbSQL = glbSQL & " cdEvento TEXT (50),"
            glbSQL = glbSQL & " dsEvento TEXT(50), "
            glbSQL = glbSQL & " cdProjeto INTEGER,"
            glbSQL = glbSQL & " cdContabilProjeto DOUBLE, "
            glbSQL = glbSQL & " cdTipoDespesaRetencao INTEGER"

            glbSQL = glbSQL & ") "
        End If
        ' Any failure of the create is ignored, so callers cannot learn from this method whether
        ' the table now exists.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If
    End Sub

End Module
