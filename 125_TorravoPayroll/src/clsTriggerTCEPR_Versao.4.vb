' Rebuilds a table in place by copying its rows into a table with a _TMP suffix, dropping the
' original, copying the rows back under the original name and dropping the copy. Because SELECT
' INTO copies rows but not indexes, each copy is followed by a pass that rebuilds the source
' table's indexes on the new table. Every step runs in one transaction, and any failure rolls it
' back and shows a translated error.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Partial Public Class clsTriggerTCEPR_Versao
    Implements clsTriggerTCE_DB

    Private Function RemonTatabelaCadastro(parTabela As String) As Short
        ' Purpose   : Remonta Tabela de Cadastro
        ' Outputs   : [True|False]

        Dim strSql As String = ""
        Dim intConta As Short

        Dim indice As DAOIndex = New DAOIndex

        On Error GoTo ErrorHandler

        ' Only platform 1 is rebuilt; any other value returns success without touching the table.
        If glbPlataforma <> 1 Then
            RemonTatabelaCadastro = True
            Exit Function
        End If

        Call supBeginTrans()

        ' If the SELECT INTO fails, for example because a _TMP table from an earlier run still
        ' exists, the loop drops that table and retries; a failing drop goes to the error handler.
        strSql = "SELECT * INTO " & parTabela & "_TMP FROM " & parTabela
        Do While Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
            strSql = "DROP TABLE " & parTabela & "_TMP"
            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo ErrorHandler
            End If
            strSql = "SELECT * INTO " & parTabela & "_TMP FROM " & parTabela
        Loop

        ' Refresh so the new _TMP table is visible in TableDefs before its indexes are added.
        glbDataBaseEmpresa.TableDefs.Refresh()

        If glbPlataforma = 1 Then
            ' Copies each index's fields, name, uniqueness and primary-key flag onto the _TMP
            ' table, building a new DAOIndex every time.
            For intConta = 0 To glbDataBaseEmpresa.TableDefs(parTabela).Indexes.Count - 1

                indice = New DAOIndex
                indice.Fields = glbDataBaseEmpresa.TableDefs(parTabela).Indexes(intConta).Fields
                indice.Name = glbDataBaseEmpresa.TableDefs(parTabela).Indexes(intConta).Name
                indice.Unique = glbDataBaseEmpresa.TableDefs(parTabela).Indexes(intConta).Unique
                indice.Primary = glbDataBaseEmpresa.TableDefs(parTabela).Indexes(intConta).Primary

                glbDataBaseEmpresa.TableDefs(parTabela & "_TMP").Indexes.Append(indice)
            Next
        End If

        ' The original must be dropped before the SELECT INTO below can recreate it under the same
        ' name.
        strSql = "DROP TABLE " & parTabela
        If Not supCreateRecordset(strSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo ErrorHandler
        End If

        strSql = "SELECT * INTO " & parTabela & " FROM " & parTabela & "_TMP"
        If Not supCreateRecordset(strSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo ErrorHandler
        End If

        glbDataBaseEmpresa.TableDefs.Refresh()

        If glbPlataforma = 1 Then
            ' Same index copy in reverse, from _TMP back onto the recreated table.
            For intConta = 0 To glbDataBaseEmpresa.TableDefs(parTabela & "_TMP").Indexes.Count - 1

                indice = New DAOIndex
                indice.Fields = glbDataBaseEmpresa.TableDefs(parTabela & "_TMP").Indexes(intConta).Fields
                indice.Name = glbDataBaseEmpresa.TableDefs(parTabela & "_TMP").Indexes(intConta).Name
                indice.Unique = glbDataBaseEmpresa.TableDefs(parTabela & "_TMP").Indexes(intConta).Unique
                indice.Primary = glbDataBaseEmpresa.TableDefs(parTabela & "_TMP").Indexes(intConta).Primary

                glbDataBaseEmpresa.TableDefs(parTabela).Indexes.Append(indice)
            Next
        End If

        strSql = "DROP TABLE " & parTabela & "_TMP"
        If Not supCreateRecordset(strSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo ErrorHandler
        End If

        Call supCommitTrans()

        RemonTatabelaCadastro = True

        Exit Function
ErrorHandler:
        ' Resume Next keeps a failing rollback or message from jumping back into this handler.
        On Error Resume Next
        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        RemonTatabelaCadastro = False
    End Function

End Class
