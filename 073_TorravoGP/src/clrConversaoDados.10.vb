' Rebuilds the FGTS table from a fixed-width text file in the directory selected in dirArquivo.
' ConVersaoFgts clears the table, then reads the file line by line and inserts one row for each
' line flagged 'S' at column 235. It stops at the first line it cannot parse or the first
' statement that fails. File number 1, locLinha, locInicio and glbSQL are class-level state, not
' locals. LimpaArrayVerbaFicha separately resets the arrayVerbaFicha1 entries to blank and zero
' values.
Imports System.Globalization
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls

Imports SUControls.SUGrid
Imports SUControls.modSUCNTL
Imports Torravo.GP.modComum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SUControlador
#Region "-- Controladores --"
#End Region

    Private Sub ConVersaoFgts()
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\fichaf2.fpg "

        VB6FileMethods.FileOpen6(1, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        '------------------------ ZERANDO O ARQUIVO A SER IMPORTADO 
        glbSQL = "Delete from FGTS"
        ' The delete runs before any line is read, so if the import stops early the table holds
        ' only the rows inserted up to that point.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If
        Dim i As Integer = 0
        locInicio = VB6Support.DateToDouble6(TimeOfDay)

        Do While Not VB6FileMethods.EOF6(1)
            locLinha = VB6FileMethods.FileLineInput6(1)
            i += 1
            ' DoEvents lets the form repaint, so txtSequencia shows the running count of every
            ' line read, including lines that are skipped.
            VB6Methods.DoEvents6()
            txtSequencia.Text = i
            ' Only lines with 'S' at column 235 produce a row; all other lines are counted but
            ' otherwise ignored.
            If Mid(locLinha, 235, 1) = "S" Then
                Dim cdMatricula As Long
                Dim sqContrato As Long
                Dim nrMes As Integer
                Dim nrAno As Integer
                ' Mid is 1-based, so the matricula is columns 1-7, the contract is 8-9, the year
                ' is 10-13 and the month is 14-15. A non-numeric field in any of these ends the
                ' whole import, and rows inserted earlier stay in the table.
                If Not Long.TryParse(Mid(locLinha, 1, 7), NumberStyles.Integer, CultureInfo.InvariantCulture, cdMatricula) OrElse
                   Not Long.TryParse(Mid(locLinha, 8, 2), NumberStyles.Integer, CultureInfo.InvariantCulture, sqContrato) OrElse
                   Not Integer.TryParse(Mid(locLinha, 14, 2), NumberStyles.Integer, CultureInfo.InvariantCulture, nrMes) OrElse
                   Not Integer.TryParse(Mid(locLinha, 10, 4), NumberStyles.Integer, CultureInfo.InvariantCulture, nrAno) Then
                    Exit Sub
                End If
                glbSQL = "INSERT INTO FGTS ("
                glbSQL &= "CdMatricula, "
                glbSQL &= "SqContrato, "
                glbSQL &= "DtCompetencia, "
                glbSQL &= "TpCalculo, "
                glbSQL &= "InMarcaFGTS, "
                glbSQL &= "DtRecolhimento,"
                glbSQL &= "vlBaseFgts,"
                glbSQL &= "vlFgts,"
                glbSQL &= "vlBaseInss,"
                glbSQL &= "vlInss)"
                glbSQL &= " VALUES ("
                glbSQL &= cdMatricula.ToString(CultureInfo.InvariantCulture) & ", "
                glbSQL &= sqContrato.ToString(CultureInfo.InvariantCulture) & ", "
                ' The date is built day-first with day 01, then reformatted month-first for the #
                ' date literal, so a month field of 05 gives a literal that starts 05/01/.
                glbSQL &= "#" & VB6Methods.Format6("01/" & nrMes.ToString("00", CultureInfo.InvariantCulture) & "/" & nrAno.ToString("0000", CultureInfo.InvariantCulture), "mm/dd/yyyy", 0, 0) & "#,"
                ' Every imported row gets calculation type 9, mark 'S', the current date as the
                ' collection date, and zero for all base and value amounts.
                glbSQL &= "9, "
                glbSQL &= "'S', "
                glbSQL &= "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#,"
                glbSQL &= "0,"
                glbSQL &= "0,"
                glbSQL &= "0,"
                glbSQL &= "0"
                glbSQL &= ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        Loop

        VB6FileMethods.FileClose6(1)
        MostraMensagemTempoExecucao()

    End Sub

    ''' <summary>
    ''' The loop starts at index 1, so element 0 is never reset. Dates become empty, vlComplemento
    ''' becomes a single space, inRetificacao becomes "B", and every numeric field becomes zero.
    ''' </summary>
    Private Sub LimpaArrayVerbaFicha()
        'Código para limpar o array
        For locContador = 1 To VB6ArrayMethods.UBound6(arrayVerbaFicha1, 1)
            arrayVerbaFicha1(locContador).DtPagamento.Value = ""
            arrayVerbaFicha1(locContador).vlComplemento.Value = " "
            arrayVerbaFicha1(locContador).vlAuxiliar = 0
            arrayVerbaFicha1(locContador).inRetificacao.Value = "B"
            arrayVerbaFicha1(locContador).VlMensal = 0
            arrayVerbaFicha1(locContador).vlIntegralD = 0
            arrayVerbaFicha1(locContador).vlIntegralC = 0
            arrayVerbaFicha1(locContador).VlIntegral = 0
            arrayVerbaFicha1(locContador).QtIntegral = 0
            arrayVerbaFicha1(locContador).QtMensal = 0
        Next
    End Sub
End Class
