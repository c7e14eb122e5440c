' Links a single report type, code '9', to a fixed set of field codes by adding rows to the
' TipoRelatorioXCampo table, split across three public routines. Each routine builds every INSERT
' in the shared glbSQL string and runs it right away through supExecutaSQL against
' glbDataBaseODBC, so there is no batching and nothing is held between calls. The three routines
' do not depend on each other's rows, since no field code appears in more than one of them. Every
' insert but the last one checks the result and calls VB6Methods.ApplicationExit6 when it is
' False.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The module owns no state of its own; every routine writes into the global glbSQL, so whatever
''' that variable held before a call is overwritten and it is left holding the last statement built.
''' </summary>
Module modGERACERT

#Region "Verões do Torravo"


    ''''Atualização da versão 1.7.1

    Public Sub AtualizaRelatorioXCampoA1()
        ' Each statement is built in two pieces: the column list, then the values clause. The
        ' leading space on " values" is what separates it from the closing parenthesis. For
        ' example, the pieces join into "INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)
        ' values ('9','3')".
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','3')"
        ' A False result from supExecutaSQL is the only failure signal checked. The 0 and
        ' glbDataBaseODBC arguments are the same on every call in this module. Any other outcome
        ' lets the next insert run.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Each following block repeats the same build, execute and check cycle with only the
        ' cdCampo literal changed. Adding a field for report 9 means copying one block and
        ' changing that literal. Removing a field means deleting its whole block so that glbSQL is
        ' never run twice with the same text.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','4')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','5')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','6')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','7')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Field code 8 is not inserted by any of the three routines. Report 9 jumps from 7 to 9
        ' here, so a list of linked fields read back from the table will show that gap.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','9')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','11')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','12')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','13')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Codes 14, 15 and 16 are skipped between 13 and 17, and none of the other routines adds
        ' them either.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','17')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','18')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','19')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','20')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','21')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','22')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Code 23 is absent: the sequence goes 22, 24, and it does not appear later in the module.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','24')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','25')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','26')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','27')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','28')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','29')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','30')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','31')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','32')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','33')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','34')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','35')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','36')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Code 37 is the last of an unbroken run starting at 24. After it, codes 38 to 40 are not
        ' linked to report 9 anywhere in this module.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','37')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        ' The run resumes at 41 and continues one by one up to 49.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','41')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','42')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','43')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','44')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','45')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','46')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','47')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','48')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','49')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        ' Codes 50 to 53 are left out. Only 54 and 55 follow in this routine.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','54')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        ' Ends the first routine at code 55. The second routine picks up at 56, so calling all
        ' three covers the ranges in order without overlap.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','55')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If
    End Sub

    ''' <summary>
    ''' Inserts the middle set of report 9 field links, from 56 up to 252, with the same per-row
    ''' execute and check pattern. Its codes do not overlap those of the other two routines. So
    ''' running it alone adds only its own rows, and running all three adds each report 9 and field
    ''' pair once.
    ''' </summary>
    Public Sub AtualizaRelatorioXCampoA2()

        ' Starts directly after the last code used by the first routine.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','56')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','57')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','58')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        ' Code 59 is skipped between 58 and 60.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','60')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','61')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','62')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','63')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','66')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Code 259 sits here, between 66 and 71, out of numeric order. Position only changes the
        ' order in which rows are inserted. Because the third routine leaves 259 out, moving this
        ' block elsewhere must not drop it.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','259')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Codes 67 to 70 are not inserted, and 81 is skipped further down between 80 and 82.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','71')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','72')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','73')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','74')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','75')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','76')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','77')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','78')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','79')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','80')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','82')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','83')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','84')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','85')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','86')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','87')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','88')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','89')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        ' A large gap follows 89. The next linked field is 108, and codes 90 to 107 are not added
        ' anywhere in this module.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','108')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','109')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','110')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','111')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' After 111 the codes become sparse: 193, 222 and 241 stand alone before the steady run
        ' from 243 to 252. Code 242 is skipped.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','193')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','222')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','241')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','243')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','244')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','245')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','246')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','247')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','248')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','249')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','250')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','251')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Code 252 is the highest value in this routine apart from the out-of-order 259. The third
        ' routine continues at 253.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','252')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


    End Sub

    ''' <summary>
    ''' Inserts the remaining report 9 field links, from 253 up to 584. It follows the same pattern,
    ''' except that its final insert ignores the result of supExecutaSQL.
    ''' </summary>
    Public Sub AtualizaRelatorioXCampoA3()

        ' Continues from where the middle routine stopped, with 253 and 254 linked first.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','253')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','254')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Code 255 is skipped between 254 and 256.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','256')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Codes 257 and 258 are not inserted, and 259 is handled by the middle routine. This
        ' routine goes on from 260 through 270 without gaps.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','260')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','261')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','262')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','263')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','264')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','265')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','266')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','267')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','268')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','269')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','270')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' Code 271 is skipped, as are 274 and 275 after the 272 and 273 pair.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','272')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','273')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','276')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','277')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','278')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        ' After 278 the list jumps to 329 and 330, leaving 279 to 328 unlinked for report 9.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','329')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','330')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        ' Only scattered codes remain from here: 362, 367 and 413, each in its own checked block.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','362')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','367')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','413')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If


        ' The last link, field 584, is built the same way, but its execute call below is used as a
        ' statement rather than tested.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo)"
        glbSQL += " values ('9','584')"
        ' The Boolean result is discarded, so a failed insert of field 584 does not reach
        ' VB6Methods.ApplicationExit6. The routine simply ends, and glbSQL is left holding this
        ' statement. Any caller that needs to know whether 584 was stored has to check the table
        ' itself.
        supExecutaSQL(glbSQL, 0, glbDataBaseODBC)

    End Sub

#End Region

End Module
