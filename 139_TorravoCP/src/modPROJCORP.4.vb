' Builds SQL expression text that joins Receita code columns into one "@"-separated key, following
' the column list stored in ParametrosMovimento.chCotaReceita, and installs a stored procedure
' that lists a table's indexes. The two key builders load the setting into glbItemSelect and then
' take tokens from it through supRetiraRetorno. Each token is turned into a column reference in
' the dialect chosen by glbPlataforma: bare columns, Convert(Varchar, ...) wrappers or
' TO_CHAR(...) wrappers. The reducing variant differs only in writing a fixed "9@" for the level 1
' category on platforms 1 and 2. funMontaSPIndices acts only when glbPlataforma is 2. All three
' functions overwrite the shared glbSQL, glbSnapShot and glbItemSelect.
Option Strict Off
Option Explicit On

Imports CP.Progress

Imports CP.Silverlight
Imports CP.Arvore
Imports SULibrary
Imports VBLibrary

Partial Module modPROJCORP

    ''' <summary>
    ''' Returns expression text rather than running it, with tokens joined by " &amp; ". For
    ''' example, if supRetiraRetorno yields "cdCategoriaNivel1" and then "cdReceita" on platform 1,
    ''' the result is ` Receita.cdCategoriaNivel1 &amp; "@" &amp;  Receita.cdReceita &amp; "@"`,
    ''' which has a doubled space after the middle ampersand.
    ''' </summary>
    Function funMontaInnerCotaReceita() As String

        ' Starts empty so that an unrecognised platform value still returns "".
        Dim strInnerCota As String = ""
        ' Only written before a separator is needed; declared as Object, so under Option Strict
        ' Off its If test is late-bound.
        Dim bPrimeiraVez As Object = True

        ' Only the first row of ParametrosMovimento is read; any further rows are ignored.
        glbSQL = "SELECT chCotaReceita " & "FROM ParametrosMovimento"

        ' On a failed query the function exits before assigning its result, so the caller gets
        ' Nothing rather than "".
        If Not supCreateRecordset(glbSQL, 0, _
                       glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
            Exit Function
        End If

        ' An empty parameter table also returns Nothing, after closing the recordset so it is not
        ' left open.
        If glbSnapShot.EOF() = True Then
            glbSnapShot.Close()
            Exit Function
        End If

        ' glbItemSelect is the shared buffer that supRetiraRetorno reads from, so it must be set
        ' before the loop below.
        glbItemSelect = Trim(glbSnapShot("chCotaReceita").Value)

        ' The value has already been taken into glbItemSelect, so the recordset can be released
        ' before parsing.
        glbSnapShot.Close()

        ' Platform 1 joins bare columns with &, relying on implicit conversion to text.
        If glbPlataforma = 1 Then

            ' A blank setting falls back to a key made only of cdReceita.
            If glbItemSelect = "" Then
                strInnerCota = strInnerCota & " Receita.cdReceita & ""@"""
            End If

            ' The loop body changes glbItemSelect only through supRetiraRetorno, so the loop ends
            ' only when that call leaves the buffer empty.
            Do Until glbItemSelect = ""

                ' Declared inside the loop, so each pass holds the token just taken.
                Dim strRetiraRetorno As String = supRetiraRetorno()

                ' The separator goes before every token except the first. It is written before the
                ' token is matched, so a token that matches no case leaves a bare " & " in the
                ' text.
                If bPrimeiraVez Then
                    bPrimeiraVez = False
                Else
                    strInnerCota = strInnerCota & " & "
                End If

                ' UCase makes the match case-insensitive, so "cdReceita" and "CDRECEITA" both
                ' match.
                Select Case UCase(strRetiraRetorno)

                    Case "CDCATEGORIANIVEL1"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel1 & ""@"""

                    Case "CDCATEGORIANIVEL2"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel2 & ""@"""

                    Case "CDCATEGORIANIVEL3"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel3 & ""@"""

                    Case "CDCATEGORIANIVEL4"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel4 & ""@"""

                    Case "CDCATEGORIANIVEL5"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel5 & ""@"""

                    Case "CDCATEGORIANIVEL6"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel6 & ""@"""

                    Case "CDCATEGORIANIVEL7"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel7 & ""@"""

                    Case "CDCATEGORIANIVEL8"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel8 & ""@"""

                    Case "CDRECEITA"
                        strInnerCota = _
                            strInnerCota & " Receita.cdReceita & ""@"""

                End Select

            Loop

        ElseIf glbPlataforma = 2 Then

            ' Platform 2 wraps each code in Convert(Varchar, ...) so that numeric columns become
            ' text before "@" is appended. The token handling and blank fallback are the same as
            ' in platform 1.
            If glbItemSelect = "" Then
                strInnerCota = strInnerCota & " Convert(Varchar, Receita.cdReceita) & ""@"""
            End If

            ' Ends under the same condition as the platform 1 loop, which is supRetiraRetorno
            ' emptying glbItemSelect.
            Do Until glbItemSelect = ""

                Dim strRetiraRetorno As String = supRetiraRetorno()

                If bPrimeiraVez Then
                    bPrimeiraVez = False
                Else
                    strInnerCota = strInnerCota & " & "
                End If

                Select Case UCase(strRetiraRetorno)

                    Case "CDCATEGORIANIVEL1"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel1) & ""@"""

                    Case "CDCATEGORIANIVEL2"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel2) & ""@"""

                    Case "CDCATEGORIANIVEL3"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel3) & ""@"""

                    Case "CDCATEGORIANIVEL4"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel4) & ""@"""

                    Case "CDCATEGORIANIVEL5"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel5) & ""@"""

                    Case "CDCATEGORIANIVEL6"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel6) & ""@"""

                    Case "CDCATEGORIANIVEL7"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel7) & ""@"""

                    Case "CDCATEGORIANIVEL8"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel8) & ""@"""

                    Case "CDRECEITA"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdReceita) & ""@"""

                End Select

            Loop

        ElseIf glbPlataforma = 3 Then

            ' Platform 3 uses TO_CHAR for the same conversion, with the same token handling and
            ' blank fallback.
            If glbItemSelect = "" Then
                strInnerCota = strInnerCota & " TO_CHAR(Receita.cdReceita) & ""@"""
            End If

            ' Same termination rule: the loop ends only when supRetiraRetorno empties
            ' glbItemSelect.
            Do Until glbItemSelect = ""

                Dim strRetiraRetorno As String = supRetiraRetorno()

                If bPrimeiraVez Then
                    bPrimeiraVez = False
                Else
                    strInnerCota = strInnerCota & " & "
                End If

                Select Case UCase(strRetiraRetorno)

                    Case "CDCATEGORIANIVEL1"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel1) & ""@"""

                    Case "CDCATEGORIANIVEL2"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel2) & ""@"""

                    Case "CDCATEGORIANIVEL3"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel3) & ""@"""

                    Case "CDCATEGORIANIVEL4"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel4) & ""@"""

                    Case "CDCATEGORIANIVEL5"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel5) & ""@"""

                    Case "CDCATEGORIANIVEL6"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel6) & ""@"""

                    Case "CDCATEGORIANIVEL7"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel7) & ""@"""

                    Case "CDCATEGORIANIVEL8"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel8) & ""@"""

                    Case "CDRECEITA"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdReceita) & ""@"""

                End Select

            Loop

        End If

        ' A glbPlataforma value other than 1, 2 or 3 skips every branch, and the result is "".
        funMontaInnerCotaReceita = strInnerCota

    End Function

    ''' <summary>
    ''' Same reading and parsing as funMontaInnerCotaReceita. On platforms 1 and 2, a
    ''' cdCategoriaNivel1 token produces the literal "9@" instead of the column, so every row gets
    ''' the same first segment. For example, the tokens cdCategoriaNivel1 and cdCategoriaNivel2 on
    ''' platform 1 give ` "9@" &amp;  Receita.cdCategoriaNivel2 &amp; "@"`.
    ''' </summary>
    Function funMontaInnerCotaReceitaRedutora() As String

        ' Starts empty, so an unrecognised platform returns "".
        Dim strInnerCota As String = ""
        Dim bPrimeiraVez As Object = True

        glbSQL = "SELECT chCotaReceita " & _
                 "FROM ParametrosMovimento"

        ' As in the sibling function, a failed query or an empty table makes the function return
        ' Nothing.
        If Not supCreateRecordset(glbSQL, 0, _
                       glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF() = True Then
            glbSnapShot.Close()
            Exit Function
        End If

        ' Fills the shared buffer consumed by supRetiraRetorno in the loops below.
        glbItemSelect = Trim(glbSnapShot("chCotaReceita").Value)

        glbSnapShot.Close()

        If glbPlataforma = 1 Then

            ' A blank setting falls back to cdReceita alone; the level 1 replacement does not
            ' apply here.
            If glbItemSelect = "" Then
                strInnerCota = strInnerCota & " Receita.cdReceita & ""@"""
            End If

            ' Terminates only when supRetiraRetorno leaves glbItemSelect empty.
            Do Until glbItemSelect = ""

                Dim strRetiraRetorno As String = supRetiraRetorno()

                ' The separator is added before the match, so an unknown token still contributes "
                ' & ".
                If bPrimeiraVez Then
                    bPrimeiraVez = False
                Else
                    strInnerCota = strInnerCota & " & "
                End If

                Select Case UCase(strRetiraRetorno)

                    ' Writes a quoted constant instead of a column, so the level 1 part of the key
                    ' is "9" for every row.
                    Case "CDCATEGORIANIVEL1"
                        strInnerCota = _
                            strInnerCota & " " & """9@"""

                    Case "CDCATEGORIANIVEL2"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel2 & ""@"""

                    Case "CDCATEGORIANIVEL3"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel3 & ""@"""

                    Case "CDCATEGORIANIVEL4"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel4 & ""@"""

                    Case "CDCATEGORIANIVEL5"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel5 & ""@"""

                    Case "CDCATEGORIANIVEL6"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel6 & ""@"""

                    Case "CDCATEGORIANIVEL7"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel7 & ""@"""

                    Case "CDCATEGORIANIVEL8"
                        strInnerCota = _
                            strInnerCota & " Receita.cdCategoriaNivel8 & ""@"""

                    Case "CDRECEITA"
                        strInnerCota = _
                            strInnerCota & " Receita.cdReceita & ""@"""

                End Select

            Loop

        ElseIf glbPlataforma = 2 Then

            ' Platform 2 uses the Convert(Varchar, ...) wrappers of the sibling function apart
            ' from the level 1 constant.
            If glbItemSelect = "" Then
                strInnerCota = strInnerCota & " Convert(Varchar, Receita.cdReceita) & ""@"""
            End If

            Do Until glbItemSelect = ""

                Dim strRetiraRetorno As String = supRetiraRetorno()

                If bPrimeiraVez Then
                    bPrimeiraVez = False
                Else
                    strInnerCota = strInnerCota & " & "
                End If

                Select Case UCase(strRetiraRetorno)

                    ' Same constant "9@" as on platform 1. No conversion is needed because it is
                    ' already text.
                    Case "CDCATEGORIANIVEL1"
                        strInnerCota = _
                            strInnerCota & " " & """9@"""

                    Case "CDCATEGORIANIVEL2"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel2) & ""@"""

                    Case "CDCATEGORIANIVEL3"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel3) & ""@"""

                    Case "CDCATEGORIANIVEL4"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel4) & ""@"""

                    Case "CDCATEGORIANIVEL5"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel5) & ""@"""

                    Case "CDCATEGORIANIVEL6"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel6) & ""@"""

                    Case "CDCATEGORIANIVEL7"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel7) & ""@"""

                    Case "CDCATEGORIANIVEL8"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdCategoriaNivel8) & ""@"""

                    Case "CDRECEITA"
                        strInnerCota = _
                            strInnerCota & " Convert(Varchar, Receita.cdReceita) & ""@"""

                End Select

            Loop

        ElseIf glbPlataforma = 3 Then

            ' Platform 3 uses TO_CHAR wrappers, and its level 1 case emits the column itself.
            If glbItemSelect = "" Then
                strInnerCota = strInnerCota & " TO_CHAR(Receita.cdReceita) & ""@"""
            End If

            Do Until glbItemSelect = ""

                Dim strRetiraRetorno As String = supRetiraRetorno()

                If bPrimeiraVez Then
                    bPrimeiraVez = False
                Else
                    strInnerCota = strInnerCota & " & "
                End If

                Select Case UCase(strRetiraRetorno)

                    Case "CDCATEGORIANIVEL1"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel1) & ""@"""

                    Case "CDCATEGORIANIVEL2"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel2) & ""@"""

                    Case "CDCATEGORIANIVEL3"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel3) & ""@"""

                    Case "CDCATEGORIANIVEL4"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel4) & ""@"""

                    Case "CDCATEGORIANIVEL5"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel5) & ""@"""

                    Case "CDCATEGORIANIVEL6"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel6) & ""@"""

                    Case "CDCATEGORIANIVEL7"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel7) & ""@"""

                    Case "CDCATEGORIANIVEL8"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdCategoriaNivel8) & ""@"""

                    Case "CDRECEITA"
                        strInnerCota = _
                            strInnerCota & " TO_CHAR(Receita.cdReceita) & ""@"""

                End Select

            Loop

        End If

        ' An unmatched glbPlataforma value returns "".
        funMontaInnerCotaReceitaRedutora = strInnerCota

    End Function

    ''' <summary>
    ''' Works only on platform 2. It selects the database named by parNomeDataBase and then replaces
    ''' the stored procedure SP_RETURNTABLEINDEXES there. It returns True only when the final CREATE
    ''' call reports success; a failed USE or any other platform returns False.
    ''' </summary>
    Function funMontaSPIndices(ByVal parDatabaseODBC As DAODatabase, ByVal parNomeDataBase As String) As Boolean

        ' Set first so that every early path, including other platforms, reports False.
        funMontaSPIndices = False
        If glbPlataforma = 2 Then

            ' The USE must run first so that the later DROP and CREATE act on parNomeDataBase.
            ' This depends on those calls running on the same connection.
            glbSQL = "USE " & _
                     parNomeDataBase

            ' If switching database fails, nothing is dropped or created and the result stays
            ' False.
            If supCreateRecordset(glbSQL, 0, _
                          glbDatabase, parDatabaseODBC, 4, glbPlataforma) = True Then

                ' The procedure is dropped only when it already exists, because CREATE PROCEDURE
                ' fails if the name is taken. This lets the function be run repeatedly.
                glbSQL = "IF EXISTS (SELECT NAME FROM SYSOBJECTS " & vbNewLine
                glbSQL = glbSQL & "            WHERE NAME = 'SP_RETURNTABLEINDEXES' AND TYPE = 'P')" & vbNewLine
                glbSQL = glbSQL & "   DROP PROCEDURE SP_RETURNTABLEINDEXES" & vbNewLine

                ' The outcome of the drop is ignored on purpose; success is decided only by the
                ' CREATE step.
                If Not supCreateRecordset(glbSQL, 640, _
                      glbDatabase, parDatabaseODBC, 4, glbPlataforma) Then

                End If

                ' CREATE PROCEDURE has to be the first statement of its batch, so it is sent in
                ' its own call after the drop. The procedure takes a table name and an optional
                ' column name; the column name defaults to ''.
                glbSQL = "CREATE PROCEDURE SP_RETURNTABLEINDEXES" & vbNewLine
                glbSQL = glbSQL & "    @TABLENAME SYSNAME," & vbNewLine
                glbSQL = glbSQL & "    @COLUMNNAME VARCHAR(50) = ''" & vbNewLine
                glbSQL = glbSQL & "    AS" & vbNewLine
                ' With no column given, the procedure lists every index on the table. Otherwise it
                ' lists only the indexes that have that column among their keys.
                glbSQL = glbSQL & "   IF @COLUMNNAME = ''" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "         SELECT CASE " & vbNewLine
                ' CASE branches are tested in order, so a name that matches a PK, FK or unique
                ' constraint on the table is reported as CONSTRAINT even when its status bits are
                ' set.
                glbSQL = glbSQL & "                   WHEN EXISTS (SELECT '*' FROM SYSOBJECTS WHERE SYSOBJECTS.NAME = SYSINDEXES.NAME AND SYSOBJECTS.PARENT_OBJ = OBJECT_ID(@TABLENAME)  AND SYSOBJECTS.XTYPE IN ('PK', 'FK', 'U')) THEN 'CONSTRAINT' " & vbNewLine
                ' Rows whose STATUS has either bit of this mask set are labelled STATISTICS; all
                ' other rows fall through to INDEX.
                glbSQL = glbSQL & "                   WHEN SYSINDEXES.STATUS & (64 | 8388608) > 0 THEN 'STATISTICS'" & vbNewLine
                glbSQL = glbSQL & "                   ELSE 'INDEX' " & vbNewLine
                glbSQL = glbSQL & "                END AS TYPE," & vbNewLine
                glbSQL = glbSQL & "                SYSINDEXES.NAME AS NAME" & vbNewLine
                glbSQL = glbSQL & "           FROM SYSINDEXES, SYSINDEXKEYS, SYSCOLUMNS" & vbNewLine
                glbSQL = glbSQL & "          WHERE SYSINDEXES.ID = OBJECT_ID(@TABLENAME)" & vbNewLine
                ' Rows with INDID 0 or 255 are excluded by these two bounds.
                glbSQL = glbSQL & "            AND SYSINDEXES.INDID > 0 " & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXES.INDID < 255" & vbNewLine
                ' The joins give one row per key column of each index, which is why the first
                ' branch needs grouping.
                glbSQL = glbSQL & "            AND SYSINDEXES.ID = SYSINDEXKEYS.ID" & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXES.INDID = SYSINDEXKEYS.INDID" & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXKEYS.ID = SYSCOLUMNS.ID" & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXKEYS.COLID = SYSCOLUMNS.COLID" & vbNewLine
                ' Grouping collapses the per-column rows to one row per index. STATUS is included
                ' because the CASE expression reads it.
                glbSQL = glbSQL & "          GROUP BY SYSINDEXES.ID, SYSINDEXES.NAME, SYSINDEXES.status" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine
                glbSQL = glbSQL & "   ELSE" & vbNewLine
                glbSQL = glbSQL & "      BEGIN" & vbNewLine
                glbSQL = glbSQL & "         SELECT CASE " & vbNewLine
                ' Same classification as the unfiltered branch, so both branches return the same
                ' TYPE and NAME columns.
                glbSQL = glbSQL & "                   WHEN EXISTS (SELECT '*' FROM SYSOBJECTS WHERE SYSOBJECTS.NAME = SYSINDEXES.NAME AND SYSOBJECTS.PARENT_OBJ = OBJECT_ID(@TABLENAME)  AND SYSOBJECTS.XTYPE IN ('PK', 'FK', 'U')) THEN 'CONSTRAINT' " & vbNewLine
                glbSQL = glbSQL & "                   WHEN SYSINDEXES.STATUS & (64 | 8388608) > 0 THEN 'STATISTICS'" & vbNewLine
                glbSQL = glbSQL & "                   ELSE 'INDEX' " & vbNewLine
                glbSQL = glbSQL & "                END AS TYPE," & vbNewLine
                glbSQL = glbSQL & "                SYSINDEXES.NAME AS NAME" & vbNewLine
                glbSQL = glbSQL & "           FROM SYSINDEXES, SYSINDEXKEYS, SYSCOLUMNS" & vbNewLine
                glbSQL = glbSQL & "          WHERE SYSINDEXES.ID = OBJECT_ID(@TABLENAME)" & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXES.INDID > 0 " & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXES.INDID < 255" & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXES.ID = SYSINDEXKEYS.ID" & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXES.INDID = SYSINDEXKEYS.INDID" & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXKEYS.ID = SYSCOLUMNS.ID" & vbNewLine
                glbSQL = glbSQL & "            AND SYSINDEXKEYS.COLID = SYSCOLUMNS.COLID" & vbNewLine
                ' This branch has no GROUP BY; the column filter alone keeps at most one key row
                ' per index for the named column.
                glbSQL = glbSQL & "            AND SYSCOLUMNS.NAME = @COLUMNNAME" & vbNewLine
                glbSQL = glbSQL & "      END" & vbNewLine

                ' Only a successful CREATE sets the result to True; a failure leaves it False
                ' after the old procedure may already have been dropped.
                If supCreateRecordset(glbSQL, 512, _
                              glbDatabase, parDatabaseODBC, 4, glbPlataforma) = True Then
                    funMontaSPIndices = True
                End If

            End If

        End If

    End Function

End Module
