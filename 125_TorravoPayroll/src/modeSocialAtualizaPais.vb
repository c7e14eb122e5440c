' Loads the eSocial_Pais table with a fixed list of country rows, sending one INSERT per row that
' pairs a code in CD_PAIS with a description in DS_PAIS. Ten public subs split the list by
' ascending code range, from '8' in the first to '890' in the last; nine of them send 29 rows each
' and the last sends one, 262 rows in all. None of the subs calls another, so the caller decides
' which run and in what order. Each statement is assembled in the shared global SULIB.glbSQL and
' passed to SUSQL.supCreateRecordset together with the shared database, ODBC and platform globals.
' The first call that returns False stops the sub: the error routine runs, supRollback and the
' application exit routine are called, and the sub returns without sending its remaining rows.
Imports SULibrary
Imports VBLibrary
Imports SULIB = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL

''' <summary>
''' The module keeps no state of its own. Every value it reads or writes is a SULIB or SUSQL global,
''' and each call passes those globals straight through, so each insert uses whatever database
''' handle, ODBC setting and platform value the caller has already put there.
''' </summary>
Module modeSocialAtualizaPais

    ''' <summary>
    ''' Sends the 29 rows with codes '8' through '90', in ascending code order. Rows go out one at a
    ''' time. If one fails, the rows before it in this sub have already been sent and the rows after
    ''' it are never built, so a partial run ends at the failing code.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais1()

        ' The statement is built in two steps in the shared SULIB.glbSQL. This assignment replaces
        ' whatever the previous statement left there, and the next line appends the VALUES part.
        ' For this row the finished text is " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS) values
        ' ('8','Abu Dhabi')". The space that opens the second fragment keeps it from running
        ' straight into the closing parenthesis of the column list.
        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Both values are single-quoted SQL literals written straight into the text, the code as
        ' well as the name, so the statement carries the code as the text '8'. A description that
        ' contains an apostrophe would have to double it (''); otherwise the literal would end
        ' early and the statement would not parse.
        SULIB.glbSQL = SULIB.glbSQL & " values ('8','Abu Dhabi')"

        ' This first call passes 0 as its second argument, while every other call in the module
        ' passes 128, so this row is the only one sent with 0. The other arguments are the SQL
        ' just built, the database handle, the ODBC setting, the constant 4 and the platform
        ' value. A False result is the only failure signal checked.
        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 0, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            ' The error routine runs first, while SULIB.glbSQL still holds the statement that
            ' failed, and before the rollback and exit calls change anything.
            Call subTrataErro()
            ' The rollback is requested before the exit call, so it runs while the application is
            ' still up and the connection is still in use.
            Call supRollback()
            ' Calls the application exit routine after a failed insert, so one bad row ends the
            ' whole run instead of leaving it to continue with later rows.
            Call VB6Methods.ApplicationExit6()
            ' Exit Sub covers the case where the exit routine returns control. Without it,
            ' execution would fall through to the next insert and send it after the rollback.
            Exit Sub
        End If

        ' '9' follows '8' with no gap, but the codes are not consecutive in general. To keep the
        ' ascending order, a new row goes between the blocks whose codes surround it, not simply
        ' at the end of a sub.
        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('9','Dirce')"

        ' From here on, every call passes 128 as its second argument. The failure handling is
        ' copied into every block, so changing it means changing each copy in all ten subs.
        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Same two-step build: after these two lines SULIB.glbSQL ends with " values
        ' ('13','Afeganistao')", and the text for '9' is gone.
        SULIB.glbSQL = SULIB.glbSQL & " values ('13','Afeganistao')"

        ' Worked case: if this third insert, for '13', returns False, the rows for '8' and '9'
        ' have already been sent and the 26 rows after it in this sub are never built. What
        ' becomes of the two sent rows is left to the supRollback call below.
        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' The comma in 'Albania, Republica Da' lies inside the quoted literal, so it is data and
        ' not a separator between VALUES items. The statement still supplies exactly two values
        ' for the two columns.
        SULIB.glbSQL = SULIB.glbSQL & " values ('17','Albania, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Alboran Perejil,Ilhas' has no space after its comma while other names do. Nothing here
        ' trims or reformats a description, so each is stored exactly as written, spacing and
        ' capitals included.
        SULIB.glbSQL = SULIB.glbSQL & " values ('20','Alboran Perejil,Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Alemanha' ('23') and 'Alemanha, Republica Democratica' ('25') share a prefix. Only the
        ' code tells them apart, so a lookup by name prefix would match both.
        SULIB.glbSQL = SULIB.glbSQL & " values ('23','Alemanha')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('25','Alemanha, Republica Democratica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Burkina Faso' sits among the A names because rows follow code order ('31' falls between
        ' '25' and '37'), not alphabetical order of the descriptions.
        SULIB.glbSQL = SULIB.glbSQL & " values ('31','Burkina Faso')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('37','Andorra')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '40' and '41' are consecutive, but gaps in this sub run from 1 up to 8 ('23' to '31'). A
        ' code therefore can't be worked out from a row's position and has to be read from its
        ' literal.
        SULIB.glbSQL = SULIB.glbSQL & " values ('40','Angola')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('41','Anguilla')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' The linking word is written as a capital 'E' in 'Antigua E Barbuda'. Descriptions keep
        ' the capitals given here, because the literal goes into the statement unchanged.
        SULIB.glbSQL = SULIB.glbSQL & " values ('43','Antigua E Barbuda')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('47','Antilhas Holandesas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('53','Arabia Saudita')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('59','Argelia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Codes '63', '64' and '65' form a run of three consecutive values. Adding a row between
        ' '63' and '65' would need the unused code '64', which this list already takes.
        SULIB.glbSQL = SULIB.glbSQL & " values ('63','Argentina')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('64','Armenia, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('65','Aruba')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Each block repeats the same pattern: reset SULIB.glbSQL, append one VALUES pair, call
        ' supCreateRecordset, and stop on False. Only the literals change from block to block.
        SULIB.glbSQL = SULIB.glbSQL & " values ('69','Australia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('72','Austria')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('73','Azerbaijao, Republica Do')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Islands are named with the place first and 'Ilhas' after a comma, as in 'Bahamas,
        ' Ilhas'. The comma is again part of the literal and does not add a third value.
        SULIB.glbSQL = SULIB.glbSQL & " values ('77','Bahamas, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('80','Bahrein, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' A failure here, on '81', the 24th row of this sub, leaves 23 rows already sent and 5 not
        ' attempted ('83', '85', '87', '88', '90').
        SULIB.glbSQL = SULIB.glbSQL & " values ('81','Bangladesh')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('83','Barbados')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('85','Belarus, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Like every description in this sub, 'Belgica' is plain letters with no accent marks, so
        ' the literal has no characters that need escaping inside the single quotes.
        SULIB.glbSQL = SULIB.glbSQL & " values ('87','Belgica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('88','Belize')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '90' is the last row of this sub; the next sub starts at '93'. No commit call appears
        ' anywhere in this module, so committing these inserts, if the connection needs it, falls
        ' to the caller.
        SULIB.glbSQL = SULIB.glbSQL & " values ('90','Bermudas')"

        ' A failure on this last row still runs the full stop sequence, even though the 28 rows
        ' before it in this sub were already sent.
        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends the 29 rows with codes '93' through '173', starting just above the '90' that ends the
    ''' first sub. It does not depend on the first sub having run: each insert stands alone, and
    ''' nothing here reads the table first.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais2()

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' The parentheses in 'Mianmar (BIRMANIA)' are inside the quoted literal. They do not close
        ' the VALUES list; that is done by the parenthesis after the closing quote.
        SULIB.glbSQL = SULIB.glbSQL & " values ('93','Mianmar (BIRMANIA)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Traced for this row, SULIB.glbSQL becomes " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)
        ' values ('97','Bolivia, Estado Plurinacional Da')", two literals separated by the comma
        ' outside the quotes.
        SULIB.glbSQL = SULIB.glbSQL & " values ('97','Bolivia, Estado Plurinacional Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Upper case inside the parentheses ('REPUBLICA') goes into the statement as written,
        ' because nothing normalises case before sending.
        SULIB.glbSQL = SULIB.glbSQL & " values ('98','Bosnia Herzegovina (REPUBLICA Da)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Codes reach three digits here. They are not zero-padded, so '100' is one character
        ' longer than '98'. Compared as text, '100' would sort before '13', although the rows here
        ' are arranged by numeric value.
        SULIB.glbSQL = SULIB.glbSQL & " values ('100','Int.Z.F.Manaus')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '100' and '101' are adjacent, and '105' and '106' follow close behind, so numeric order
        ' and block order agree throughout this sub.
        SULIB.glbSQL = SULIB.glbSQL & " values ('101','Botsuana')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Brasil' ('105') gets no special handling. It is one more insert with the same arguments
        ' and the same stop-on-failure path as every other row.
        SULIB.glbSQL = SULIB.glbSQL & " values ('105','Brasil')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' The slash in 'Fretado P/Brasil' is ordinary text inside the literal and needs no
        ' escaping in the SQL string.
        SULIB.glbSQL = SULIB.glbSQL & " values ('106','Fretado P/Brasil')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('108','Brunei')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('111','Bulgaria, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' If the insert for '115' fails, this sub has sent 9 rows ('93' to '111'), and the 19 rows
        ' after '115' are not built.
        SULIB.glbSQL = SULIB.glbSQL & " values ('115','Burundi')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('119','Butao')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('127','Cabo Verde, Republica De')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Cachemira' ('131') is stored like any other entry. The table gets a code and
        ' description pair for every row in the list, sovereign or not.
        SULIB.glbSQL = SULIB.glbSQL & " values ('131','Cachemira')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('137','Cayman, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('141','Camboja')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('145','Camaroes')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('149','Canada')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Jersey, Ilha Do Canal' sits among the C names at '150', again because rows follow code
        ' order and not the alphabet.
        SULIB.glbSQL = SULIB.glbSQL & " values ('150','Jersey, Ilha Do Canal')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('151','Canarias, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Codes '149' through '154' form a run of six consecutive values, the longest run in this
        ' sub, so no new code fits between them.
        SULIB.glbSQL = SULIB.glbSQL & " values ('152','Canal,Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('153','Cazaquistao, Republica Do')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('154','Catar')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('158','Chile')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('160','China, Republica Popular')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' After these two lines the VALUES fragment is " values ('161','Formosa (TAIWAN)')". The
        ' space before the parenthesis is kept as part of the name.
        SULIB.glbSQL = SULIB.glbSQL & " values ('161','Formosa (TAIWAN)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('163','Chipre')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Cocos(Keeling),Ilhas' has parentheses and a comma with no spaces. All of it sits inside
        ' the single quotes, so it reaches the database as one value.
        SULIB.glbSQL = SULIB.glbSQL & " values ('165','Cocos(Keeling),Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('169','Colombia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('173','Comores, Ilhas')"

        ' '173' is the last row of this sub. A failure here stops the run after 28 rows of this
        ' sub have been sent, with the same error, rollback and exit calls.
        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends the 29 rows with codes '177' through '275'. The sub is independent of the others, and
    ''' a caller that runs it alone still gets these rows in ascending code order.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais3()

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Congo' ('177') and 'Congo, Republica Democratica Do' ('888', in the ninth sub) are
        ' separate rows with separate codes, one in each of two different subs.
        SULIB.glbSQL = SULIB.glbSQL & " values ('177','Congo')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('183','Cook, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' This description combines parentheses, a comma and abbreviating periods
        ' ('Rep.Pop.Democratica'). None of them is special inside a single-quoted SQL literal, so
        ' the statement still has exactly two values.
        SULIB.glbSQL = SULIB.glbSQL & " values ('187','Coreia (DO Norte), Rep.Pop.Democratica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '187' and '190' differ only in the text inside the parentheses, so the code is the
        ' reliable key between the two Coreia rows.
        SULIB.glbSQL = SULIB.glbSQL & " values ('190','Coreia (DO Sul), Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('193','Costa Do Marfim')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('195','Croacia (REPUBLICA Da)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('196','Costa Rica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' As in the other subs, SULIB.glbSQL is replaced before being appended to, so no text from
        ' the previous row can carry over into this statement.
        SULIB.glbSQL = SULIB.glbSQL & " values ('198','Coveite')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('199','Cuba')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' The gap from '199' to '229' (30 codes) is the largest in this sub. 'Benin' comes after
        ' 'Cuba' because its code is higher, not because of its name.
        SULIB.glbSQL = SULIB.glbSQL & " values ('229','Benin')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('232','Dinamarca')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('235','Dominica,Ilha')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('237','Dubai')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('239','Equador')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('240','Egito')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('243','Eritreia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('244','Emirados Arabes Unidos')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '244', '245', '246' and '247' are consecutive, so 'Espanha' sits between the two Eslo-
        ' rows by code, not by spelling.
        SULIB.glbSQL = SULIB.glbSQL & " values ('245','Espanha')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('246','Eslovenia, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('247','Eslovaca, Republica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Traced: " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)" followed by " values
        ' ('249','Estados Unidos')". Both fragments are plain text with no parameters, so the
        ' values are fixed in the source.
        SULIB.glbSQL = SULIB.glbSQL & " values ('249','Estados Unidos')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('251','Estonia, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('253','Etiopia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Parentheses and capitals in 'Falkland (ILHAS Malvinas)' pass into the statement
        ' unchanged, like the other parenthesised names.
        SULIB.glbSQL = SULIB.glbSQL & " values ('255','Falkland (ILHAS Malvinas)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('259','Feroe, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('263','Fezzan')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('267','Filipinas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('271','Finlandia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '275' ends this sub and '281' opens the next. If this insert fails, 28 rows of this sub
        ' are already sent before the stop sequence runs.
        SULIB.glbSQL = SULIB.glbSQL & " values ('275','Franca')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends the 29 rows with codes '281' through '375', in ascending order. Like the others, it
    ''' builds each statement in SULIB.glbSQL and stops at the first False result.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais4()

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('281','Gabao')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('285','Gambia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('289','Gana')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' The qualifier 'Republica Da' comes after a comma, following the same pattern as the
        ' earlier Republica rows. The comma stays inside the quoted name.
        SULIB.glbSQL = SULIB.glbSQL & " values ('291','Georgia, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('293','Gibraltar')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('297','Granada')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('301','Grecia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('305','Groenlandia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('309','Guadalupe')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('313','Guam')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('317','Guatemala')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Guiana Francesa' ('325') and 'Guiana' ('337') are distinct rows. Only the code
        ' separates them, since one name is a prefix of the other.
        SULIB.glbSQL = SULIB.glbSQL & " values ('325','Guiana Francesa')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('329','Guine')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('331','Guine Equatorial')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('334','Guine Bissau')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('337','Guiana')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('341','Haiti')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('345','Honduras')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Worked failure: if '351' fails, 18 rows of this sub are already sent ('281' to '345'),
        ' and the 10 rows from '355' to '375' are never built.
        SULIB.glbSQL = SULIB.glbSQL & " values ('351','Hong Kong')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('355','Hungria, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '357', '358' and '359' are consecutive codes, even though the third row's name starts
        ' with a different letter from the first two.
        SULIB.glbSQL = SULIB.glbSQL & " values ('357','Iemen')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('358','Iemem Do Sul')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('359','Man, Ilha De')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('361','India')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('365','Indonesia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('367','Inglaterra')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('369','Iraque')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Ira, Republica Islamica Do' has a comma inside the literal, which the statement treats
        ' as part of the one DS_PAIS value.
        SULIB.glbSQL = SULIB.glbSQL & " values ('372','Ira, Republica Islamica Do')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('375','Irlanda')"

        ' '375' is the last row of this sub. A failure here runs the same stop sequence after 28
        ' rows of this sub were sent.
        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends the 29 rows with codes '379' through '467'. Each row's statement is complete in
    ''' itself, so the sub can run whether or not earlier subs have loaded anything.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais5()

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('379','Islandia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('383','Israel')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('386','Italia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Servia E Montenegro' at '388' comes between 'Italia' ('386') and 'Jamaica' ('391').
        ' Code order decides where it sits.
        SULIB.glbSQL = SULIB.glbSQL & " values ('388','Servia E Montenegro')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('391','Jamaica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '395' and '396' are adjacent, so a new code between 'Jammu' and 'Johnston, Ilhas' is not
        ' available.
        SULIB.glbSQL = SULIB.glbSQL & " values ('395','Jammu')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('396','Johnston, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('399','Japao')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('403','Jordania')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('411','Kiribati')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Periods used as abbreviations ('Rep.Pop.Democr.Do') are plain characters in the literal
        ' and are stored exactly as typed.
        SULIB.glbSQL = SULIB.glbSQL & " values ('420','Laos, Rep.Pop.Democr.Do')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Lebuan,Ilhas' uses the comma-without-space form. The stored text keeps that form,
        ' because nothing reformats descriptions.
        SULIB.glbSQL = SULIB.glbSQL & " values ('423','Lebuan,Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('426','Lesoto')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('427','Letonia, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('431','Libano')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('434','Liberia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('438','Libia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('440','Liechtenstein')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('442','Lituania, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('445','Luxemburgo')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('447','Macau')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Traced for this row, the VALUES part reads " values ('449','Macedonia,
        ' Ant.Rep.Iugoslava')". The comma and periods stay inside the second literal.
        SULIB.glbSQL = SULIB.glbSQL & " values ('449','Macedonia, Ant.Rep.Iugoslava')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('450','Madagascar')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Ilha Da Madeira' is written with 'Ilha' first, unlike the 'Name, Ilhas' pattern of most
        ' island rows. Descriptions are stored as given, with no shared format enforced.
        SULIB.glbSQL = SULIB.glbSQL & " values ('452','Ilha Da Madeira')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('455','Malasia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('458','Malavi')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('461','Maldivas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('464','Mali')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('467','Malta')"

        ' '467' ends this sub and '472' opens the next. A failure here stops the run after 28 of
        ' this sub's rows were sent.
        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends the 29 rows with codes '472' through '556', in ascending order, using the same build,
    ''' call and stop-on-failure pattern as the other subs.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais6()

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('472','Marianas Do Norte')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('474','Marrocos')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('476','Marshall,Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('477','Martinica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('485','Mauricio')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('488','Mauritania')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' If '490' fails, this sub has sent 6 rows ('472' to '488'), and the 22 rows after it are
        ' never built.
        SULIB.glbSQL = SULIB.glbSQL & " values ('490','Midway, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('493','Mexico')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('494','Moldavia, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '494', '495' and then '497' leave '496' unused in this list, so gaps do exist and cannot
        ' be assumed from neighbouring codes.
        SULIB.glbSQL = SULIB.glbSQL & " values ('495','Monaco')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('497','Mongolia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Micronesia' ('499') comes after 'Mongolia' ('497') because rows follow code order, not
        ' the spelling of the descriptions.
        SULIB.glbSQL = SULIB.glbSQL & " values ('499','Micronesia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('501','Montserrat,Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('505','Mocambique')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('507','Namibia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('508','Nauru')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Christmas,Ilha (NAVIDAD)' mixes a comma with no following space and a parenthesised
        ' part. All of it is inside the quotes and stored as one value.
        SULIB.glbSQL = SULIB.glbSQL & " values ('511','Christmas,Ilha (NAVIDAD)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('517','Nepal')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('521','Nicaragua')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('525','Niger')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('528','Nigeria')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('531','Niue,Ilha')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('535','Norfolk,Ilha')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('538','Noruega')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('542','Nova Caledonia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('545','Papua Nova Guine')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('548','Nova Zelandia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Vanuatu' at '551' sits among N and O names, another row placed by its code.
        SULIB.glbSQL = SULIB.glbSQL & " values ('551','Vanuatu')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('556','Oma')"

        ' '556' is the last row of this sub. A failure here runs the stop sequence after 28 of its
        ' rows were sent.
        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends the 29 rows with codes '563' through '685'. As in every sub, each statement is rebuilt
    ''' from scratch in SULIB.glbSQL before its call.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais7()

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Nothing in this code checks a description's length before sending it. Longer names such
        ' as this one simply make the statement text longer.
        SULIB.glbSQL = SULIB.glbSQL & " values ('563','Pacifico,Ilhas Do (ADMINISTRACAO Dos Eua)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('566','Pacifico,Ilhas Do (POSSESSAO Dos Eua)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('569','Pacifico,Ilhas Do (TERRITORIO Em Fideicomisso Dos')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Traced: SULIB.glbSQL becomes " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS) values
        ' ('573','Paises Baixos (HOLANDA)')". The parenthesised part stays inside the second
        ' literal.
        SULIB.glbSQL = SULIB.glbSQL & " values ('573','Paises Baixos (HOLANDA)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('575','Palau')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('576','Paquistao')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '576', '578' and '580' are two apart here, so a code between any of them could still be
        ' added as a new block in this position.
        SULIB.glbSQL = SULIB.glbSQL & " values ('578','Palestina')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('580','Panama')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('583','Papua Nova Guiné')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('586','Paraguai')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('589','Peru')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' If '593' fails, this sub has sent 11 rows ('563' to '589'), and the 17 rows after it are
        ' not built.
        SULIB.glbSQL = SULIB.glbSQL & " values ('593','Pitcairn,Ilha')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('599','Polinesia Francesa')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('603','Polonia, Republica Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('607','Portugal')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('611','Porto Rico')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' The gap from '611' to '623' is one of the wider ones in this sub. Rows follow numeric
        ' code order across such gaps.
        SULIB.glbSQL = SULIB.glbSQL & " values ('623','Quenia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('625','Quirguiz, Republica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Reino Unido' at '628' is its own row with its own code, separate from any other row
        ' naming a part of it.
        SULIB.glbSQL = SULIB.glbSQL & " values ('628','Reino Unido')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('640','Republica Centro Africana')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('647','Republica Dominicana')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Reuniao, Ilha' keeps the comma-and-space form, which differs from rows such as
        ' 'Pitcairn,Ilha'. Each is stored as written.
        SULIB.glbSQL = SULIB.glbSQL & " values ('660','Reuniao, Ilha')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Zimbabue' sits between 'Reuniao, Ilha' and 'Romenia' because its code, '665', falls
        ' between '660' and '670'.
        SULIB.glbSQL = SULIB.glbSQL & " values ('665','Zimbabue')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('670','Romenia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('675','Ruanda')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '676', '677' and '678' are consecutive, so these three rows leave no unused codes
        ' between them.
        SULIB.glbSQL = SULIB.glbSQL & " values ('676','Russia, Federacao Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('677','Salomao, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('678','Saint Kitts E Nevis')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '685' ends this sub and '687' opens the next. A failure here runs the stop sequence
        ' after 28 of this sub's rows were sent.
        SULIB.glbSQL = SULIB.glbSQL & " values ('685','Saara Ocidental')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends the 29 rows with codes '687' through '783', in ascending order, with the same per-row
    ''' build and stop-on-failure handling.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais8()

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('687','El Salvador')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('690','Samoa')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Samoa' ('690') and 'Samoa Americana' ('691') have adjacent codes. The shorter name is a
        ' prefix of the longer one, so only the code separates them.
        SULIB.glbSQL = SULIB.glbSQL & " values ('691','Samoa Americana')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('695','Sao Cristovao E Neves,Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('697','San Marino')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('700','Sao Pedro E Miquelon')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('705','Sao Vicente E Granadinas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('710','Santa Helena')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('715','Santa Lucia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Sao Tome E Principe, Ilhas' contains a capital 'E' joining word and a comma qualifier,
        ' both stored inside the one literal.
        SULIB.glbSQL = SULIB.glbSQL & " values ('720','Sao Tome E Principe, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('728','Senegal')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('731','Seychelles')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('735','Serra Leoa')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('738','Sikkim')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Cingapura' at '741' sits among the S names, placed by code like every other row.
        SULIB.glbSQL = SULIB.glbSQL & " values ('741','Cingapura')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('744','Siria, Republica Arabe Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('748','Somalia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' If '750' fails, this sub has sent 17 rows ('687' to '748'), and the 11 rows after it are
        ' not built.
        SULIB.glbSQL = SULIB.glbSQL & " values ('750','Sri Lanka')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('754','Suazilandia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Traced: the VALUES part reads " values ('756','Africa Do Sul')". The row is placed by
        ' its code between 'Suazilandia' and 'Sudao'.
        SULIB.glbSQL = SULIB.glbSQL & " values ('756','Africa Do Sul')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('759','Sudao')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('764','Suecia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('767','Suica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('770','Suriname')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('772','Tadjiquistao, Republica Do')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('776','Tailandia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('780','Tanzania, Rep.Unida Da')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Abbreviating periods in 'Territorio Brit.Oc.Indico' are plain text in the literal and
        ' are kept as typed.
        SULIB.glbSQL = SULIB.glbSQL & " values ('782','Territorio Brit.Oc.Indico')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '783' is the last row of this sub. A failure here runs the stop sequence after 28 of its
        ' rows were sent.
        SULIB.glbSQL = SULIB.glbSQL & " values ('783','Djibuti')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends the 29 rows with codes '785' through '888'. The next and final sub holds the single
    ''' row that follows.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais9()

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Lower-case 'da' and 'do' appear here, while most rows capitalise them. The text is
        ' stored exactly as written, so any case-sensitive comparison against these names has to
        ' match it.
        SULIB.glbSQL = SULIB.glbSQL & " values ('785','Territorio da Alta Comissao do Pacifico Ocidental')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('788','Chade')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '790' and '791' are adjacent codes with different descriptions, and both rows are sent.
        SULIB.glbSQL = SULIB.glbSQL & " values ('790','Tchecoslovaquia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('791','Tcheca, Republica')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('795','Timor Leste')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('800','Togo')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('805','Toquelau,Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('810','Tonga')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('815','Trinidad E Tobago')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('820','Tunisia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '823' and '824' are consecutive. As elsewhere, a row is found by its code, not by its
        ' place in the list.
        SULIB.glbSQL = SULIB.glbSQL & " values ('823','Turcas E Caicos,Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('824','Turcomenistao, Republica Do')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('827','Turquia')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('828','Tuvalu')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('831','Ucrania')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('833','Uganda')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' Traced: SULIB.glbSQL becomes " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS) values
        ' ('840','Uniao Das Republicas Socialistas Sovieticas')". The longer name only lengthens
        ' the statement text.
        SULIB.glbSQL = SULIB.glbSQL & " values ('840','Uniao Das Republicas Socialistas Sovieticas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('845','Uruguai')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('847','Uzbequistao, Republica Do')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Vaticano, Est.Da Cidade Do' mixes a comma and periods inside the quotes, and all of it
        ' arrives as one DS_PAIS value.
        SULIB.glbSQL = SULIB.glbSQL & " values ('848','Vaticano, Est.Da Cidade Do')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('850','Venezuela')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('855','Vietname Norte')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('858','Vietna')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('863','Virgens,Ilhas (BRITANICAS)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' The periods inside the parentheses of '(E.U.A.)' are ordinary characters in the literal
        ' and need no escaping.
        SULIB.glbSQL = SULIB.glbSQL & " values ('866','Virgens,Ilhas (E.U.A.)')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' 'Fiji' at '870' sits among V and W names because its code places it there.
        SULIB.glbSQL = SULIB.glbSQL & " values ('870','Fiji')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('873','Wake, Ilha')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        SULIB.glbSQL = SULIB.glbSQL & " values ('875','Wallis E Futuna, Ilhas')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' The gap from '875' to '888' is the largest in this sub. '888' is this sub's last row,
        ' and a failure here runs the stop sequence after 28 of its rows were sent.
        SULIB.glbSQL = SULIB.glbSQL & " values ('888','Congo, Republica Democratica Do')"

        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends one row, the code that follows '888'. Its statement and failure handling match every
    ''' other block, so the sub is a complete unit that a caller can run on its own.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Pais10()

        SULIB.glbSQL = " INSERT INTO eSocial_Pais (CD_PAIS,DS_PAIS)"
        ' '890' is the highest code in the module. After these two lines SULIB.glbSQL ends with "
        ' values ('890','Zambia')".
        SULIB.glbSQL = SULIB.glbSQL & " values ('890','Zambia')"

        ' Even with a single row, a False result here runs the error, rollback and exit calls.
        ' There is nothing left in this sub to skip, but the shared stop sequence still applies.
        If Not SUSQL.supCreateRecordset(SULIB.glbSQL, 128, SULIB.glbDatabase, SUSQL.glbDataBaseODBC, 4, _
                                          SUSQL.glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

End Module
