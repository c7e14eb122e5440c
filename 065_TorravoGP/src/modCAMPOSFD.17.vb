' Seeds the FD_FormataDocumentoQuery table with fixed rows. Each row pairs a document type and
' document number with a query number and a multiple-records flag. Every row is written as literal
' INSERT text into the shared global glbSQL and passed to supExecutaSQL along with
' glbDataBaseODBC, and a False result leads straight to ApplicationExit6 before the next statement
' is built. The public routine inserts its rows in a fixed sequence and then hands off to
' funCriaFormataDocQueryCertidaoLicPremio, while the private routine adds a single row for
' document type 11. No routine checks for existing rows first, so running one twice relies on the
' table's own keys to decide the outcome.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports SULibrary
Imports VBLibrary.VB6Methods


Partial Public Module modCAMPOSFD


    ''' <summary>
    ''' Inserts 59 rows in three groups and then calls funCriaFormataDocQueryCertidaoLicPremio. The
    ''' groups are nine single-record links for document type 9, then 25 multi-record links to query
    ''' 62, then the same 25 document keys linked to query 63. glbSQL is overwritten at every step,
    ''' so any value a caller left in it is lost.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoQuery13()

        ' Document type 9, document number 1 receives nine query numbers in this order: 57, 1, 2,
        ' 6, 8, 17, 23, 12 and 49, all with inMultiplosRegistros 0. The statement is assembled in
        ' two parts, with the VALUES clause appended with +. With two String operands, that is
        ' plain concatenation even under Option Strict Off.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL + " VALUES (9,1,57,0)"
        ' The 0 argument and glbDataBaseODBC are passed unchanged to every call in this module.
        ' Only a False result is acted on, so any other outcome lets the sequence move on to the
        ' next row.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ' The check sits directly after each statement, so a failed row is reported before any
            ' later row is attempted. Rows already inserted stay in place, and later rows are
            ' reached only if ApplicationExit6 returns.
            Call ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        ' Only the VALUES part changes between these nine statements. The leading space in each
        ' fragment keeps the joined text separated.
        glbSQL = glbSQL + " VALUES (9,1,1,0)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL + " VALUES (9,1,2,0)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL + " VALUES (9,1,6,0)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL + " VALUES (9,1,8,0)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL + " VALUES (9,1,17,0)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL + " VALUES (9,1,23,0)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL + " VALUES (9,1,12,0)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        ' This is the last of the type 9 rows. From the next statement on, each SQL statement is
        ' written as one literal and the flag changes from 0 to -1.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL + " VALUES (9,1,49,0)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        ' Query 62 is linked to every document key in the run that follows, with
        ' inMultiplosRegistros -1, the value Visual Basic stores for True, where the type 9 rows
        ' used 0. The keys are type 2 number 1, type 4 numbers 1 to 3, type 5 numbers 1 to 8, type
        ' 6 numbers 1 to 3, type 7 numbers 1, 2, 3, 5, 6, 7 and 9, and type 8 numbers 1 to 3. That
        ' gives 1 + 3 + 8 + 3 + 7 + 3 = 25 rows.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (2,1,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (4,1,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (4,2,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (4,3,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        ' Document type 5 is the longest run, covering numbers 1 through 8 with no gaps.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,1,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,2,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,3,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,4,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,5,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,6,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,7,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,8,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        ' Type 6 covers numbers 1 to 3, matching types 4 and 8.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (6,1,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (6,2,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (6,3,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        ' Type 7 skips numbers 4 and 8. The same gaps appear in the query 63 block, so adding a
        ' number for type 7 means adding it in both blocks to keep them aligned.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,1,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,2,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,3,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        ' Number 5 follows 3 directly, so this routine writes no row for type 7 number 4.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,5,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,6,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,7,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,9,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        ' This is the last group for query 62: type 8, numbers 1 to 3.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (8,1,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (8,2,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (8,3,62,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        ' Query 63 repeats the 25 document keys of the query 62 block, in the same order and with
        ' the same -1 flag, so each of those keys ends up linked to both queries. Any key added to
        ' or removed from one block has to be mirrored in the other to keep the two lists
        ' identical.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (2,1,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (4,1,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (4,2,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (4,3,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        ' Type 5 numbers 1 to 8 appear again, exactly as in the query 62 block.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,1,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,2,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,3,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,4,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,5,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,6,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,7,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,8,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (6,1,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (6,2,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (6,3,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        ' Type 7 again uses numbers 1, 2, 3, 5, 6, 7 and 9, matching its query 62 rows.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,1,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,2,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,3,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,5,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,6,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,7,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,9,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        ' This is the final direct insert of the routine; after it, 9 + 25 + 25 = 59 statements
        ' have been issued.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (8,1,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (8,2,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (8,3,63,-1)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

        ' The remaining work goes to funCriaFormataDocQueryCertidaoLicPremio, which reports
        ' through a Boolean; a False result is handled the same way as a failed INSERT. It runs
        ' only after all 59 statements above, so it comes after those rows have been issued.
        If funCriaFormataDocQueryCertidaoLicPremio() = False Then
            Call ApplicationExit6()
        End If

    End Sub

    ''' <summary>
    ''' Adds one row linking document type 11, number 1 to query 64 with inMultiplosRegistros 0,
    ''' using the same execute-and-check pattern as the public routine. Being Private, it can be
    ''' called only from within modCAMPOSFD.
    ''' </summary>
    Private Sub Atualiza_FD_FormataDocumentoQueryConc_Classificacao()

        ' The whole statement is held in a single literal. A False from supExecutaSQL goes to
        ' ApplicationExit6, and the routine ends after this check either way.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (11,1,64,0)"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            Call ApplicationExit6()
        End If

    End Sub

End Module
