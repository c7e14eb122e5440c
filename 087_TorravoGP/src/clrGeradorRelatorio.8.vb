' Builds a work table whose columns mirror the fields chosen for the report, and can also build a
' stored procedure that inserts one row into that table. The table name comes from locTabelaTemp.
' The column list is assembled in the shared glbSQL string in this order: fixed key columns, two
' per-person columns when accumulation by person is ticked, then one column for each filled entry
' of ArrayCabecalho and then of ArrayDetalhe. When locUtilizarSP is set, three parallel strings
' collect the procedure's parameter list, its INSERT column list and its VALUES list in
' table-column order. The arrays, the checkbox and the table name must be set before the call,
' because the DDL is taken from them as they stand.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeradorRelatorio
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns -1 only when every CREATE it attempts succeeds. A runtime error, or a failed table
    ''' or procedure creation, reaches EndSub and returns 0, so callers should treat 0 as failure.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short
        '******************************************************************************
        '* Rotina     : CriaTabelaTemp
        '* Parametros : Nenhum
        '* Objetivo   : Cria tabela temporária com informações para construção do
        '* .            relatório.
        '******************************************************************************
        Dim strCreate As String = "", strInserir As String = ""
        Dim strValues As String = ""

        ' Any runtime error from here on skips the remaining steps and lands on EndSub, so the
        ' function returns 0 instead of raising.
        On Error GoTo EndSub

        ' Preset to the success value. Only the early Exit Function paths keep it, and every path
        ' that reaches EndSub overwrites it with 0.
        CriaTabelaTemp = -1
        ' The table and its procedure are dropped before they are recreated, so that a leftover
        ' object with the same name from an earlier run does not make the CREATE statements fail.
        glbSQL = "Drop Table " & locTabelaTemp
        supExecutaSQL(glbSQL, 128, glbDataBaseWorkODBC)
        glbSQL = "Drop Procedure SP_" & locTabelaTemp
        supExecutaSQL(glbSQL, 128, glbDataBaseWorkODBC)

        glbSQL = "CREATE TABLE " & locTabelaTemp
        glbSQL = glbSQL & "("

        ' The fixed key columns come first in every table and are all NOT NULL, so each inserted
        ' row must supply them.
        glbSQL = glbSQL & "cdOrganograma INT NOT NULL,"
        glbSQL = glbSQL & "cdLotacao VARCHAR (50) NOT NULL,"
        glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
        glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdCargo INT NOT NULL,"
        glbSQL = glbSQL & "nmFuncionario VARCHAR (50) NOT NULL,"
        ' With per-person accumulation ticked, the table gains cdPessoa and dtAdmissaoSort. The
        ' same test is repeated for the parameter, INSERT and VALUES lists so that all four lists
        ' stay aligned.
        If chkAcumularValoresPorPessoa.Value = 1 Then
            glbSQL = glbSQL & "cdPessoa INT NOT NULL,"
            glbSQL = glbSQL & "dtAdmissaoSort DATETIME,"
        End If
        ' Runs only when locUtilizarSP is set. strCreate holds the procedure header and its typed
        ' parameters, strInserir the INSERT column list and strValues the matching parameter
        ' references. They are later joined in that order into one CREATE PROCEDURE statement, so
        ' every column has to be appended to all three at the same point.
        If locUtilizarSP Then
            strCreate = "CREATE PROCEDURE SP_" & locTabelaTemp
            strCreate = strCreate & " (@cdOrganograma INT"
            strCreate = strCreate & ",@cdLotacao VARCHAR (50)"
            strCreate = strCreate & ",@cdMatricula INT"
            strCreate = strCreate & ",@sqContrato SMALLINT"
            strCreate = strCreate & ",@cdCargo INT"
            strCreate = strCreate & ",@nmFuncionario VARCHAR (50)"
            If chkAcumularValoresPorPessoa.Value = 1 Then
                strCreate = strCreate & ",@cdPessoa INT"
                strCreate = strCreate & ",@dtAdmissaoSort DATETIME"
            End If

            ' The procedure body runs its INSERT at SERIALIZABLE isolation. Each of the three
            ' lists is opened with a parenthesis here and closed only after both field loops.
            strInserir = " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
            strInserir = strInserir & (" INSERT INTO " & locTabelaTemp & " (")
            strInserir = strInserir & "cdOrganograma"
            strInserir = strInserir & ",cdLotacao"
            strInserir = strInserir & ",cdMatricula"
            strInserir = strInserir & ",sqContrato"
            strInserir = strInserir & ",cdCargo"
            strInserir = strInserir & ",nmFuncionario"
            If chkAcumularValoresPorPessoa.Value = 1 Then
                strInserir = strInserir & ",cdPessoa"
                strInserir = strInserir & ",dtAdmissaoSort"
            End If

            strValues = " VALUES ("
            strValues = strValues & "@cdOrganograma"
            strValues = strValues & ",@cdLotacao"
            strValues = strValues & ",@cdMatricula"
            strValues = strValues & ",@sqContrato"
            strValues = strValues & ",@cdCargo"
            strValues = strValues & ",@nmFuncionario"
            If chkAcumularValoresPorPessoa.Value = 1 Then
                strValues = strValues & ",@cdPessoa"
                strValues = strValues & ",@dtAdmissaoSort"
            End If
        End If

        ' Header fields produce columns named with the prefix c, their position and the table and
        ' field codes. For example, entry 3 with nmTabela FUNC and cdCampo NOME becomes column
        ' c3FUNCNOME with parameter @c3FUNCNOME. The position keeps apart two entries that name
        ' the same table and field. Indexing starts at 1, so element 0 is never read.
        If VB6ArrayMethods.UBound6(ArrayCabecalho, 1) > 0 Then
            For x = 1 To VB6ArrayMethods.UBound6(ArrayCabecalho, 1)
                ' Entries with an empty nmTabela, and entries whose tpCampo is not one of the
                ' codes handled below, add nothing to any of the four lists.
                If ArrayCabecalho(x).nmTabela <> "" Then
                    Select Case ArrayCabecalho(x).tpCampo
                        Case "A", "M"
                            ' Text fields (A or M) become VARCHAR columns sized by nrTamanhoCampo,
                            ' so a size of 30 gives VARCHAR (30). Mid$ cuts the table column name
                            ' to 40 characters.
                            glbSQL = glbSQL & Mid$("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 40) & " VARCHAR (" & ArrayCabecalho(x).nrTamanhoCampo & "),"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41) & " VARCHAR (" & ArrayCabecalho(x).nrTamanhoCampo & ")"
                                strInserir = strInserir & Mid$((",c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41)
                            End If
                        ' N fields become FLOAT columns. Both branches of the size test emit the
                        ' same FLOAT definition.
                        Case "N"
                            If ArrayCabecalho(x).nrTamanhoCampo > 4 Then
                                glbSQL = glbSQL & Mid$("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 40) & " FLOAT,"
                                If locUtilizarSP Then
                                    strCreate = strCreate & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41) & " FLOAT"
                                    strInserir = strInserir & Mid$((",c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 40)
                                    strValues = strValues & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41)
                                End If
                            Else
                                glbSQL = glbSQL & Mid$("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 40) & " FLOAT,"
                                If locUtilizarSP Then
                                    strCreate = strCreate & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41) & " FLOAT"
                                    strInserir = strInserir & Mid$((",c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 40)
                                    strValues = strValues & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41)
                                End If
                            End If
                        ' D fields are stored as DATETIME. The d, m and y fields handled next
                        ' become INTEGER columns.
                        Case "D"
                            glbSQL = glbSQL & Mid$("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 40) & " DATETIME,"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41) & " DATETIME"
                                strInserir = strInserir & Mid$((",c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41)
                            End If
                        Case "d"
                            glbSQL = glbSQL & Mid$("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 40) & " INTEGER,"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41) & " INTEGER"
                                strInserir = strInserir & Mid$((",c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41)
                            End If
                        Case "m"
                            glbSQL = glbSQL & Mid$("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 40) & " INTEGER,"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41) & " INTEGER"
                                strInserir = strInserir & Mid$((",c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41)
                            End If
                        Case "y"
                            glbSQL = glbSQL & Mid$("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 40) & " INTEGER,"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41) & " INTEGER"
                                strInserir = strInserir & Mid$((",c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo), 1, 41)
                            End If
                    End Select
                End If
            Next
        End If

        ' Detail fields follow the same rules as the header loop but use the prefix d. Header
        ' entry 1 and detail entry 1 on the same table and field therefore give c1 and d1 names
        ' that do not clash. Detail columns always follow all header columns.
        If VB6ArrayMethods.UBound6(ArrayDetalhe, 1) > 0 Then
            For x = 1 To VB6ArrayMethods.UBound6(ArrayDetalhe, 1)
                If ArrayDetalhe(x).nmTabela <> "" Then
                    Select Case ArrayDetalhe(x).tpCampo
                        Case "A", "M"
                            glbSQL = glbSQL & Mid$("d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo, 1, 40) & " VARCHAR (" & ArrayDetalhe(x).nrTamanhoCampo & "),"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41) & " VARCHAR (" & ArrayDetalhe(x).nrTamanhoCampo & ")"
                                strInserir = strInserir & Mid$((",d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41)
                            End If
                        Case "N"
                            If ArrayDetalhe(x).nrTamanhoCampo > 4 Then
                                glbSQL = glbSQL & Mid$("d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo, 1, 40) & " FLOAT,"
                                If locUtilizarSP Then
                                    strCreate = strCreate & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41) & " FLOAT"
                                    strInserir = strInserir & Mid$((",d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 40)
                                    strValues = strValues & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41)
                                End If
                            Else
                                glbSQL = glbSQL & Mid$("d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo, 1, 40) & " FLOAT,"
                                If locUtilizarSP Then
                                    strCreate = strCreate & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41) & " FLOAT"
                                    strInserir = strInserir & Mid$((",d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 40)
                                    strValues = strValues & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41)
                                End If
                            End If
                        Case "D"
                            glbSQL = glbSQL & Mid$("d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo, 1, 40) & " DATETIME,"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41) & " DATETIME"
                                strInserir = strInserir & Mid$((",d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41)
                            End If
                        Case "d"
                            glbSQL = glbSQL & Mid$("d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo, 1, 40) & " INTEGER,"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41) & " INTEGER"
                                strInserir = strInserir & Mid$((",d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41)
                            End If
                        Case "m"
                            glbSQL = glbSQL & Mid$("d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo, 1, 40) & " INTEGER,"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41) & " INTEGER"
                                strInserir = strInserir & Mid$((",d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41)
                            End If
                        Case "y"
                            glbSQL = glbSQL & Mid$("d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo, 1, 40) & " INTEGER,"
                            If locUtilizarSP Then
                                strCreate = strCreate & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41) & " INTEGER"
                                strInserir = strInserir & Mid$((",d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 40)
                                strValues = strValues & Mid$((",@d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo), 1, 41)
                            End If
                    End Select
                End If
            Next
        End If

        ' Removes the comma left by the last column definition before the list is closed. For a
        ' table with only the six fixed columns, this removes the comma after nmFuncionario
        ' VARCHAR (50) NOT NULL.
        glbSQL = Mid$(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)
        glbSQL = glbSQL & ")"

        ' The parameter, INSERT and VALUES lists have no trailing comma, because each item they
        ' receive starts with one, so they only need their closing parenthesis.
        If locUtilizarSP Then
            strCreate = strCreate & ")"
            strInserir = strInserir & ")"
            strValues = strValues & ")"
        End If

        ' Creates the table first. When supCreateRecordset returns True (-1), Not gives 0 and the
        ' test passes. Without locUtilizarSP this is the last step, and the function exits keeping
        ' -1.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SQLOpenForwardOnly, glbPlataforma)) = 0 Then
            If locUtilizarSP Then
                ' The procedure is created from the three lists in one statement, for example
                ' CREATE PROCEDURE SP_name (@cdOrganograma INT,...) AS SET TRANSACTION ISOLATION
                ' LEVEL SERIALIZABLE INSERT INTO name (cdOrganograma,...) VALUES
                ' (@cdOrganograma,...). It is attempted only once the table has been created.
                If (Not supCreateRecordset(strCreate & strInserir & strValues, 512, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SQLOpenForwardOnly, glbPlataforma)) = 0 Then
                    Exit Function
                End If
            Else
                Exit Function
            End If
        End If

' Reached by a runtime error or by a failed create, and in either case the result is 0. A table
' created before a failed procedure creation stays in place.
EndSub:

        CriaTabelaTemp = 0

    End Function
End Class
