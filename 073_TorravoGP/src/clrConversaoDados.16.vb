' Replaces the contents of the INSS, IR and IntervaloIR tables with data from a fixed-width text
' file, tabofic2.fpg, found in the directory selected in dirArquivo. All three tables are emptied
' inside one transaction, and then the file is read line by line. Lines whose first two characters
' are 02 become up to five INSS band rows. Lines starting with 01 become one IR row plus up to
' five IntervaloIR band rows. Each value is cut from a fixed 1-based column, divided by 100 where
' it carries two implied decimals, and concatenated into an INSERT that supCreateRecordset runs.
' The first failed statement ends the load before the commit.
Option Strict Off
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports VBLibrary

Imports SULibrary
Imports GP.Comum

Imports SUControls

Partial Public Class clrConversaoDados
    Inherits SUControlador

#Region "ConVersaoTabelasOficiais"

    ''' <summary>
    ''' Builds its path from the entry currently selected in dirArquivo, so the directory list must
    ''' be positioned before this runs. The whole read uses file number 1, the same number passed to
    ''' EOF6, FileLineInput6 and FileClose6.
    ''' </summary>
    Private Sub ConVersaoTabelasOficiais()
        ' Receives one line of the file on each pass of the loop and is sliced with Mid$ at fixed
        ' positions; nothing carries over between lines except the running count in LocX.
        Dim locArquivo As Object

        locArquivo = Nothing

        ' Lets the form repaint before the existence check and the file open.
        VB6Methods.DoEvents6()

        ' The file name is fixed; only the directory comes from the user's selection.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\tabofic2.fpg"

        ' Dir6 returns an empty string when no file matches. The check happens before the
        ' transaction starts and before the file is opened, so a missing file leaves every table
        ' untouched.
        If VB6Methods.Dir6(locArquivotxt, FileAttribute.Normal) = vbNullString Then

            supSMsgBox("Arquivo para conversão das Tabelas Oficiais está no Diretório \folha\tab .", vbCritical)

            Exit Sub

        End If

        ' Opened for sequential input so FileLineInput6 can read it one text line at a time.
        VB6FileMethods.FileOpen6(1, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' A zero-length file skips the deletes and the load entirely, so the existing table
        ' contents stay, but control still falls through to MostraMensagemTempoExecucao.
        If FileLen(CStr(locArquivotxt)) > 0 Then

            ' Every delete and insert below shares this one transaction, which is committed only
            ' after the loop has consumed the whole file.
            supBeginTrans()

            '------------------------------------------------------------------
            ' a) DELETAR todas as tabelas que irão ser carregadas.

            glbSQL = "DELETE FROM INSS "

            ' With TipoRecordset.ExecutaSQL the statement is executed and the result is only
            ' tested for success. A False return jumps to FIM, which skips every remaining
            ' statement, the commit and the closing call.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                GoTo FIM
            End If

            ' IR and IntervaloIR are both emptied because both are refilled from the same 01
            ' lines. The three deletes run before any insert, so a reload replaces the old rows
            ' rather than adding to them.
            glbSQL = "DELETE FROM IR "

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                GoTo FIM
            End If

            glbSQL = "DELETE FROM IntervaloIR "

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                GoTo FIM
            End If

            '----------------------------------------------------------------

            LocX = 0
            ' The record type is chosen by the first two characters of each line. Lines starting
            ' with 02 or 01 are loaded, and any other prefix is read, counted and ignored.
            Do While Not VB6FileMethods.EOF6(1)
                locArquivo = VB6FileMethods.FileLineInput6(1)
                ' Counts every line read, including the ignored ones, so the number shown is a
                ' line position in the file rather than a count of inserted rows.
                LocX = LocX + 1

                ' Called once per line so the progress box keeps painting during a long load.
                VB6Methods.DoEvents6()

                ' The mask of # characters shows the count as plain digits without leading zeros.
                txtSequencia.Text = VB6Methods.Format6(LocX, "######", 0, 0)

                '--------------------------------------------------------------------------------------------
                '-- CARGA TABELA DE INSS
                '--

                If Mid$(locArquivo, 1, 2) = "02" Then

                    ' 1a FAIXA

                    If Mid$(locArquivo, 7, 11) = "00000000000" Then
                    Else
                        ' Band 1 of an 02 line is skipped when columns 7 to 17 are exactly eleven
                        ' zero characters; because the test compares strings, a field of spaces
                        ' does not count as empty. Each value is read as digits, passed through
                        ' Val and divided by 100. For example, "00000150000" becomes 1500 and a
                        ' four-character rate "0750" becomes 7.5.
                        glbSQL = "INSERT INTO INSS ("
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "pcEmpregado, "
                        glbSQL = glbSQL & "pcIR) "
                        ' dtReferencia puts "01" in front of the two characters at 7 to 8 and the
                        ' four at 3 to 6. The resulting eight digits are masked as 00/00/0000,
                        ' read by DateValue under the current culture's date order, and rewritten
                        ' as mm/dd/yyyy between # delimiters. Every row from one line gets the
                        ' same first-of-month date.
                        glbSQL = glbSQL & "VALUES ("
                        'dtReferencia
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' sqIntervalo
                        glbSQL = glbSQL & ", " & 1
                        ' VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 9, 11), "00000000000", 0, 0)) / 100)
                        ' pcEmpregado
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 20, 4), "####", 0, 0)) / 100)
                        ' pcIR
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 101, 4), "####", 0, 0)) / 100)
                        glbSQL = glbSQL & ")"

                        ' sqIntervalo is a constant band number in each block, so the five blocks
                        ' differ only in that constant and their column positions. A skipped band
                        ' leaves a gap; for example, an empty band 3 yields sequence numbers 1, 2,
                        ' 4 and 5.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                    ' 2a FAIXA

                    If Mid$(locArquivo, 24, 11) = "00000000000" Then
                    Else
                        ' Band 2 tests and reads its limit from columns 24 to 34. The employee
                        ' rate is at 35 to 38 and pcIR is at 105 to 108. Each later band's limit
                        ' starts 15 columns further on, and each pcIR starts 4 columns further on.
                        glbSQL = "INSERT INTO INSS ("
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "pcEmpregado, "
                        glbSQL = glbSQL & "pcIR) "
                        glbSQL = glbSQL & "VALUES ("
                        'dtReferencia
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' sqIntervalo
                        glbSQL = glbSQL & ", " & 2
                        ' VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 24, 11), "00000000000", 0, 0)) / 100)
                        ' pcEmpregado
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 35, 4), "0000", 0, 0)) / 100)
                        ' pcIR
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 105, 4), "0000", 0, 0)) / 100)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                    ' 3a FAIXA

                    If Mid$(locArquivo, 39, 11) = "00000000000" Then
                    Else
                        ' Band 3 reads its limit from 39 to 49, its employee rate from 50 to 53
                        ' and pcIR from 109 to 112, all scaled by 1/100.
                        glbSQL = "INSERT INTO INSS ("
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "pcEmpregado, "
                        glbSQL = glbSQL & "pcIR) "
                        glbSQL = glbSQL & "VALUES ("
                        'dtReferencia
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' sqIntervalo
                        glbSQL = glbSQL & ", " & 3
                        ' VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 39, 11), "00000000000", 0, 0)) / 100)
                        ' pcEmpregado
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 50, 4), "0000", 0, 0)) / 100)
                        ' pcIR
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 109, 4), "0000", 0, 0)) / 100)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                    ' 4a FAIXA

                    If Mid$(locArquivo, 54, 11) = "00000000000" Then
                    Else
                        ' Band 4 reads its limit from 54 to 64, its employee rate from 65 to 68
                        ' and pcIR from 113 to 116.
                        glbSQL = "INSERT INTO INSS ("
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "pcEmpregado, "
                        glbSQL = glbSQL & "pcIR) "
                        glbSQL = glbSQL & "VALUES ("
                        'dtReferencia
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' sqIntervalo
                        glbSQL = glbSQL & ", " & 4
                        ' VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 54, 11), "00000000000", 0, 0)) / 100)
                        ' pcEmpregado
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 65, 4), "0000", 0, 0)) / 100)
                        ' pcIR
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 113, 4), "0000", 0, 0)) / 100)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                    ' 5a FAIXA

                    If Mid$(locArquivo, 67, 11) = "00000000000" Then
                    Else
                        ' Band 5 tests columns 67 to 77 for all zeros but takes its limit from 69
                        ' to 79. Its employee rate comes from 80 to 83 and pcIR from 117 to 120.
                        glbSQL = "INSERT INTO INSS ("
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "pcEmpregado, "
                        glbSQL = glbSQL & "pcIR) "
                        glbSQL = glbSQL & "VALUES ("
                        'dtReferencia
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' sqIntervalo
                        glbSQL = glbSQL & ", " & 5
                        ' VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 69, 11), "00000000000", 0, 0)) / 100)
                        ' pcEmpregado
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 80, 4), "0000", 0, 0)) / 100)
                        ' pcIR
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 117, 4), "0000", 0, 0)) / 100)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                End If

                '--------------------------------------------------------------------------------------------
                '-- CARGA TABELA DE IR
                '--

                If Mid$(locArquivo, 1, 2) = "01" Then

                    ' Each 01 line produces exactly one IR row with cdTabelaIR fixed at 1. VlPiso
                    ' is eight digits at 135 to 142, VlDependente is eleven at 122 to 132, and
                    ' VDeducaoEstatutario65 is eleven at 143 to 153, each divided by 100.
                    ' NrLimiteDependente is the two characters at 120 to 121 taken as a whole
                    ' number, so "03" stores 3.
                    glbSQL = "INSERT INTO IR ("
                    glbSQL = glbSQL & "dtReferencia, "
                    glbSQL = glbSQL & "cdTabelaIR,"
                    glbSQL = glbSQL & "VlPiso, "
                    glbSQL = glbSQL & "VlDependente, "
                    glbSQL = glbSQL & "NrLimiteDependente, "
                    glbSQL = glbSQL & "VDeducaoEstatutario65) "
                    glbSQL = glbSQL & "VALUES ("
                    'dtReferencia
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                    ' cdTabelaIR
                    glbSQL = glbSQL & ", " & "1"
                    ' VlPiso
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 135, 8), "00000000", 0, 0)) / 100)
                    ' VlDependente
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 122, 11), "00000000000", 0, 0)) / 100)
                    ' NrLimiteDependente
                    glbSQL = glbSQL & ", " & Val(VB6Methods.Format6(Mid$(locArquivo, 120, 2), Nothing, 0, 0))
                    ' VDeducaoEstatutario65
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 143, 11), "00000000000", 0, 0)) / 100)
                    glbSQL = glbSQL & ")"

                    ' The IR row is inserted before its interval rows, which reuse the same
                    ' dtReferencia and cdTabelaIR 1 so they can be matched to it.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                        GoTo FIM
                    End If

                    '--------------------------------------------------------------------------------------------
                    '-- CARGA TABELA DE INTERVALO IR
                    '--

                    If Val(Mid$(locArquivo, 109, 11)) > 0 Then
                        '-- 1a FAIXA
                        glbSQL = "INSERT INTO IntervaloIR ("
                        ' Band 1 is written only when Val of columns 109 to 119 is above zero, so
                        ' zeros, blanks and non-numeric text all skip it. Its PcIntervalo and
                        ' VlDeduzir are always stored as 0.
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "cdTabelaIR,"
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "PcIntervalo, "
                        glbSQL = glbSQL & "VlDeduzir) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' cdTabelaIR
                        glbSQL = glbSQL & ", " & "1"
                        'sqIntervalo
                        glbSQL = glbSQL & ", " & 1
                        'VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 109, 11), "00000000000", 0, 0)) / 100)
                        'PcIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        'VlDeduzir
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                    ' Band 2 takes its limit from 13 to 23 and its deduction from 26 to 36. The
                    ' rate joins two whole-number digits at 24 to 25 with two decimal digits at
                    ' 155 to 156 before dividing by 100. For example, "27" followed by "50" gives
                    ' "2750", which becomes 27.5.
                    If Val(Mid$(locArquivo, 13, 11)) > 0 Then
                        '-- 2a FAIXA
                        glbSQL = "INSERT INTO IntervaloIR ("
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "cdTabelaIR,"
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "PcIntervalo, "
                        glbSQL = glbSQL & "VlDeduzir) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' cdTabelaIR
                        glbSQL = glbSQL & ", " & "1"
                        'sqIntervalo
                        glbSQL = glbSQL & ", " & 2
                        'VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 13, 11), "00000000000", 0, 0)) / 100)
                        'PcIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 24, 2), "00", 0, 0) & VB6Methods.Format6(Mid$(locArquivo, 155, 2), "00", 0, 0)) / 100)
                        'VlDeduzir
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 26, 11), "00000000000", 0, 0)) / 100)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                    ' Band 3 reads its limit from 37 to 47, its rate from 48 to 49 plus 157 to
                    ' 158, and its deduction from 50 to 60. Each band sits 24 columns after the
                    ' previous one, and each band's decimal pair sits 2 columns after the previous
                    ' pair.
                    If Val(Mid$(locArquivo, 37, 11)) > 0 Then
                        '-- 3a FAIXA
                        glbSQL = "INSERT INTO IntervaloIR ("
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "cdTabelaIR,"
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "PcIntervalo, "
                        glbSQL = glbSQL & "VlDeduzir) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' cdTabelaIR
                        glbSQL = glbSQL & ", " & "1"
                        'sqIntervalo
                        glbSQL = glbSQL & ", " & 3
                        'VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 37, 11), "00000000000", 0, 0)) / 100)
                        'PcIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 48, 2), "00", 0, 0) & VB6Methods.Format6(Mid$(locArquivo, 157, 2), "00", 0, 0)) / 100)
                        'VlDeduzir
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 50, 11), "00000000000", 0, 0)) / 100)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                    ' Band 4 reads its limit from 61 to 71, its rate from 72 to 73 plus 159 to
                    ' 160, and its deduction from 74 to 84.
                    If Val(Mid$(locArquivo, 61, 11)) > 0 Then
                        '-- 4a FAIXA
                        glbSQL = "INSERT INTO IntervaloIR ("
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "cdTabelaIR,"
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "PcIntervalo, "
                        glbSQL = glbSQL & "VlDeduzir) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' cdTabelaIR
                        glbSQL = glbSQL & ", " & "1"
                        'sqIntervalo
                        glbSQL = glbSQL & ", " & 4
                        'VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 61, 11), "00000000000", 0, 0)) / 100)
                        'PcIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 72, 2), "00", 0, 0) & VB6Methods.Format6(Mid$(locArquivo, 159, 2), "00", 0, 0)) / 100)
                        'VlDeduzir
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 74, 11), "00000000000", 0, 0)) / 100)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                    ' Band 5 reads its limit from 85 to 95, its rate from 96 to 97 plus 161 to
                    ' 162, and its deduction from 98 to 108. That deduction ends just before the
                    ' band 1 limit at column 109.
                    If Val(Mid$(locArquivo, 85, 11)) > 0 Then
                        '-- 5a FAIXA
                        glbSQL = "INSERT INTO IntervaloIR ("
                        glbSQL = glbSQL & "dtReferencia, "
                        glbSQL = glbSQL & "cdTabelaIR,"
                        glbSQL = glbSQL & "sqIntervalo, "
                        glbSQL = glbSQL & "VlFinalIntervalo, "
                        glbSQL = glbSQL & "PcIntervalo, "
                        glbSQL = glbSQL & "VlDeduzir) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid$(locArquivo, 7, 2) & Mid$(locArquivo, 3, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        ' cdTabelaIR
                        glbSQL = glbSQL & ", " & "1"
                        'sqIntervalo
                        glbSQL = glbSQL & ", " & 5
                        'VlFinalIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 85, 11), "00000000000", 0, 0)) / 100)
                        'PcIntervalo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 96, 2), "00", 0, 0) & VB6Methods.Format6(Mid$(locArquivo, 161, 2), "00", 0, 0)) / 100)
                        'VlDeduzir
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid$(locArquivo, 98, 11), "00000000000", 0, 0)) / 100)
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                            GoTo FIM
                        End If

                    End If

                End If

            Loop
            ' Reached only when every delete and insert succeeded; the file is closed after the
            ' commit.
            supCommitTrans()
            VB6FileMethods.FileClose6(1)
        End If

        ' Runs after a successful load and also after an empty file, but the jump to FIM on a
        ' failed statement bypasses it.
        Call MostraMensagemTempoExecucao()

' Target of every failed statement. Nothing follows it, so the method simply returns.
FIM:

    End Sub

#End Region

End Class
