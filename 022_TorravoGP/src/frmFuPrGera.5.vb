' Builds a text export of employees and their dependents for a chosen competence month and
' calculation type. It loads item codes from FuPrVerbas into one array per category (cdTipo 9 to
' 18). From each array it builds a SQL filter fragment on tpCalculo, FichaFinanceira.cdVerba and
' dtCompetencia, stored in form-level fields. It then resolves and tests the target .TXT path,
' asking before it overwrites an existing file. It opens the file as number 1 while
' SelecionaFuncionario, GeraFuncionarios and GeraDependente run in that order. A full success logs
' the run and closes the file; any other outcome past the file checks deletes the file at the
' default path.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports Torravo.SULibrary
Imports SUControls.Componentes
Partial Friend Class frmFuPrGera
    Inherits frmBase

    ''' <summary>
    ''' Entry point for a generation run. Every early exit before the progress panel appears leaves
    ''' the screen usable and writes nothing to the export.
    ''' </summary>
    Private Sub gera()
        Dim w As Short

        ' When validation fails, nothing is reset or opened.
        If ValidaTela = False Then Exit Sub

        ' Each array shrinks to a single element at index 0, and that slot is never filled. The
        ' loop below appends from index 1, and the fragment builders skip index 0 because its
        ' campo1 is blank. locVlBeneficio and locVlAmortizacao are reset here but not filled in
        ' this routine.
        ReDim locVerbaRemBru(0)
        ReDim locVerbaRemLiq(0)
        ReDim locVerbaApoBru(0)
        ReDim locVerbaApoLiq(0)
        ReDim locVerbaPenBru(0)
        ReDim locVerbaPenLiq(0)
        ReDim locVerbaConPes(0)
        ReDim locVerbaConPat(0)
        ReDim locVerbaBeneficio(0)
        ReDim locVerbaAmortizacao(0)
        ReDim locVlBeneficio(0)
        ReDim locVlAmortizacao(0)

        ' Sorting by cdTipo, cdVerba puts the codes in each array in ascending cdVerba order.
        glbSQL = "SELECT * from FuPrVerbas order by cdTipo, cdVerba"
        ' If the recordset cannot be opened, the run stops with all arrays left empty.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbUseClientBatchCursor, glbPlataforma) = False Then
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF()
            ' Each row is routed by cdTipo, and types outside 9 to 18 are ignored. campo1 holds
            ' cdVerba, campo2 holds inOperacao and campo3 holds InValor.
            Select Case glbSnapShot("cdTipo").Value
                Case 9
                    ' Grow-by-one pattern: ReDim Preserve extends the upper bound by one, and the
                    ' next lines write into that new last slot.
                    ReDim Preserve locVerbaRemBru(UBound6(locVerbaRemBru, 1) + 1)
                    locVerbaRemBru(UBound6(locVerbaRemBru, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaRemBru(UBound6(locVerbaRemBru, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaRemBru(UBound6(locVerbaRemBru, 1)).campo3 = glbSnapShot("InValor").Value
                Case 10
                    ReDim Preserve locVerbaRemLiq(UBound6(locVerbaRemLiq, 1) + 1)
                    locVerbaRemLiq(UBound6(locVerbaRemLiq, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaRemLiq(UBound6(locVerbaRemLiq, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaRemLiq(UBound6(locVerbaRemLiq, 1)).campo3 = glbSnapShot("InValor").Value
                Case 11
                    ReDim Preserve locVerbaPenBru(UBound6(locVerbaPenBru, 1) + 1)
                    locVerbaPenBru(UBound6(locVerbaPenBru, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaPenBru(UBound6(locVerbaPenBru, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaPenBru(UBound6(locVerbaPenBru, 1)).campo3 = glbSnapShot("InValor").Value
                Case 12
                    ReDim Preserve locVerbaPenLiq(UBound6(locVerbaPenLiq, 1) + 1)
                    locVerbaPenLiq(UBound6(locVerbaPenLiq, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaPenLiq(UBound6(locVerbaPenLiq, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaPenLiq(UBound6(locVerbaPenLiq, 1)).campo3 = glbSnapShot("InValor").Value
                Case 13
                    ReDim Preserve locVerbaApoBru(UBound6(locVerbaApoBru, 1) + 1)
                    locVerbaApoBru(UBound6(locVerbaApoBru, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaApoBru(UBound6(locVerbaApoBru, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaApoBru(UBound6(locVerbaApoBru, 1)).campo3 = glbSnapShot("InValor").Value
                Case 14
                    ReDim Preserve locVerbaApoLiq(UBound6(locVerbaApoLiq, 1) + 1)
                    locVerbaApoLiq(UBound6(locVerbaApoLiq, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaApoLiq(UBound6(locVerbaApoLiq, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaApoLiq(UBound6(locVerbaApoLiq, 1)).campo3 = glbSnapShot("InValor").Value
                Case 15
                    ReDim Preserve locVerbaConPes(UBound6(locVerbaConPes, 1) + 1)
                    locVerbaConPes(UBound6(locVerbaConPes, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaConPes(UBound6(locVerbaConPes, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaConPes(UBound6(locVerbaConPes, 1)).campo3 = glbSnapShot("InValor").Value
                    ' Only the ConPes category also keeps inDecimo, in campo4.
                    locVerbaConPes(UBound6(locVerbaConPes, 1)).campo4 = glbSnapShot("inDecimo").Value
                Case 16
                    ReDim Preserve locVerbaConPat(UBound6(locVerbaConPat, 1) + 1)
                    locVerbaConPat(UBound6(locVerbaConPat, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaConPat(UBound6(locVerbaConPat, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaConPat(UBound6(locVerbaConPat, 1)).campo3 = glbSnapShot("InValor").Value
                Case 17
                    ReDim Preserve locVerbaBeneficio(UBound6(locVerbaBeneficio, 1) + 1)
                    locVerbaBeneficio(UBound6(locVerbaBeneficio, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaBeneficio(UBound6(locVerbaBeneficio, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaBeneficio(UBound6(locVerbaBeneficio, 1)).campo3 = glbSnapShot("InValor").Value
                Case 18
                    ReDim Preserve locVerbaAmortizacao(UBound6(locVerbaAmortizacao, 1) + 1)
                    locVerbaAmortizacao(UBound6(locVerbaAmortizacao, 1)).campo1 = glbSnapShot("cdVerba").Value
                    locVerbaAmortizacao(UBound6(locVerbaAmortizacao, 1)).campo2 = glbSnapShot("inOperacao").Value
                    locVerbaAmortizacao(UBound6(locVerbaAmortizacao, 1)).campo3 = glbSnapShot("InValor").Value
            End Select
            glbSnapShot.MoveNext()
        Loop
        ' The shared snapshot is closed before it is reused elsewhere.
        glbSnapShot.Close()

        ' The fragment begins with " AND " so it can be appended to another WHERE clause. For
        ' example, with locTpCalculo = 9 and RemBru codes 101 and 105, the result is " AND
        ' tpCalculo in (9) AND Fichafinanceira.cdVerba in ( 0,101,105) AND dtCompetencia =
        ' #MM/01/YYYY#".
        locSqlRemBru = " AND tpCalculo in ("
        ' Any calculation type other than 9 is filtered as tpCalculo 6.
        If locTpCalculo = 9 Then
            locSqlRemBru = locSqlRemBru & "9,"
        Else
            locSqlRemBru = locSqlRemBru & "6,"
        End If
        ' Mid drops the trailing comma left by the appended value.
        locSqlRemBru = Mid(locSqlRemBru, 1, Len6(locSqlRemBru) - 1)
        locSqlRemBru = locSqlRemBru & ")"
        ' The leading 0 keeps the IN list valid when the category has no codes. With no codes, the
        ' list becomes "( 0)" once the comma after 0 is trimmed.
        locSqlRemBru = locSqlRemBru & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaRemBru, 1)
            If Trim(locVerbaRemBru(x).campo1) <> "" Then
                locSqlRemBru = locSqlRemBru & locVerbaRemBru(x).campo1 & ","
            End If
        Next
        ' Removes the comma after the last code, or the one after 0 when no code was added.
        locSqlRemBru = Mid(locSqlRemBru, 1, Len6(locSqlRemBru) - 1)
        locSqlRemBru = locSqlRemBru & ")"
        ' Prefixing "01/" to the masked month/year turns it into the first day of the month.
        ' Format6 then rewrites it as mm/dd/yyyy inside # delimiters, which is the date literal
        ' form the query expects.
        locSqlRemBru = locSqlRemBru & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' Built the same way as the RemBru fragment, using the cdTipo 10 codes.
        locSqlRemLiq = " AND tpCalculo in ("
        If locTpCalculo = 9 Then
            locSqlRemLiq = locSqlRemLiq & "9,"
        Else
            locSqlRemLiq = locSqlRemLiq & "6,"
        End If
        locSqlRemLiq = Mid(locSqlRemLiq, 1, Len6(locSqlRemLiq) - 1)
        locSqlRemLiq = locSqlRemLiq & ")"
        locSqlRemLiq = locSqlRemLiq & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaRemLiq, 1)
            If Trim(locVerbaRemLiq(x).campo1) <> "" Then
                locSqlRemLiq = locSqlRemLiq & locVerbaRemLiq(x).campo1 & ","
            End If
        Next
        locSqlRemLiq = Mid(locSqlRemLiq, 1, Len6(locSqlRemLiq) - 1)
        locSqlRemLiq = locSqlRemLiq & ")"
        locSqlRemLiq = locSqlRemLiq & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' Built the same way, using the ApoBru codes loaded from cdTipo 13.
        locSqlApoBru = " AND tpCalculo in ("
        If locTpCalculo = 9 Then
            locSqlApoBru = locSqlApoBru & "9,"
        Else
            locSqlApoBru = locSqlApoBru & "6,"
        End If
        locSqlApoBru = Mid(locSqlApoBru, 1, Len6(locSqlApoBru) - 1)
        locSqlApoBru = locSqlApoBru & ")"
        locSqlApoBru = locSqlApoBru & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaApoBru, 1)
            If Trim(locVerbaApoBru(x).campo1) <> "" Then
                locSqlApoBru = locSqlApoBru & locVerbaApoBru(x).campo1 & ","
            End If
        Next
        locSqlApoBru = Mid(locSqlApoBru, 1, Len6(locSqlApoBru) - 1)
        locSqlApoBru = locSqlApoBru & ")"
        locSqlApoBru = locSqlApoBru & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' Built the same way, using the ApoLiq codes loaded from cdTipo 14.
        locSqlApoLiq = " AND tpCalculo in ("
        If locTpCalculo = 9 Then
            locSqlApoLiq = locSqlApoLiq & "9,"
        Else
            locSqlApoLiq = locSqlApoLiq & "6,"
        End If
        locSqlApoLiq = Mid(locSqlApoLiq, 1, Len6(locSqlApoLiq) - 1)
        locSqlApoLiq = locSqlApoLiq & ")"
        locSqlApoLiq = locSqlApoLiq & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaApoLiq, 1)
            If Trim(locVerbaApoLiq(x).campo1) <> "" Then
                locSqlApoLiq = locSqlApoLiq & locVerbaApoLiq(x).campo1 & ","
            End If
        Next
        locSqlApoLiq = Mid(locSqlApoLiq, 1, Len6(locSqlApoLiq) - 1)
        locSqlApoLiq = locSqlApoLiq & ")"
        locSqlApoLiq = locSqlApoLiq & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' Built the same way, using the PenBru codes loaded from cdTipo 11.
        locSqlPenBru = " AND tpCalculo in ("
        If locTpCalculo = 9 Then
            locSqlPenBru = locSqlPenBru & "9,"
        Else
            locSqlPenBru = locSqlPenBru & "6,"
        End If
        locSqlPenBru = Mid(locSqlPenBru, 1, Len6(locSqlPenBru) - 1)
        locSqlPenBru = locSqlPenBru & ")"
        locSqlPenBru = locSqlPenBru & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaPenBru, 1)
            If Trim(locVerbaPenBru(x).campo1) <> "" Then
                locSqlPenBru = locSqlPenBru & locVerbaPenBru(x).campo1 & ","
            End If
        Next
        locSqlPenBru = Mid(locSqlPenBru, 1, Len6(locSqlPenBru) - 1)
        locSqlPenBru = locSqlPenBru & ")"
        locSqlPenBru = locSqlPenBru & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' Built the same way, using the PenLiq codes loaded from cdTipo 12.
        locSqlPenLiq = " AND tpCalculo in ("
        If locTpCalculo = 9 Then
            locSqlPenLiq = locSqlPenLiq & "9,"
        Else
            locSqlPenLiq = locSqlPenLiq & "6,"
        End If
        locSqlPenLiq = Mid(locSqlPenLiq, 1, Len6(locSqlPenLiq) - 1)
        locSqlPenLiq = locSqlPenLiq & ")"
        locSqlPenLiq = locSqlPenLiq & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaPenLiq, 1)
            If Trim(locVerbaPenLiq(x).campo1) <> "" Then
                locSqlPenLiq = locSqlPenLiq & locVerbaPenLiq(x).campo1 & ","
            End If
        Next
        locSqlPenLiq = Mid(locSqlPenLiq, 1, Len6(locSqlPenLiq) - 1)
        locSqlPenLiq = locSqlPenLiq & ")"
        locSqlPenLiq = locSqlPenLiq & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' Built the same way, using the ConPes codes from cdTipo 15. campo4 plays no part in the
        ' filter.
        locSqlConPes = " AND tpCalculo in ("
        If locTpCalculo = 9 Then
            locSqlConPes = locSqlConPes & "9,"
        Else
            locSqlConPes = locSqlConPes & "6,"
        End If
        locSqlConPes = Mid(locSqlConPes, 1, Len6(locSqlConPes) - 1)
        locSqlConPes = locSqlConPes & ")"
        locSqlConPes = locSqlConPes & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaConPes, 1)
            If Trim(locVerbaConPes(x).campo1) <> "" Then
                locSqlConPes = locSqlConPes & locVerbaConPes(x).campo1 & ","
            End If
        Next
        locSqlConPes = Mid(locSqlConPes, 1, Len6(locSqlConPes) - 1)
        locSqlConPes = locSqlConPes & ")"
        locSqlConPes = locSqlConPes & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' Built the same way, using the ConPat codes loaded from cdTipo 16.
        locSqlConPat = " AND tpCalculo in ("
        If locTpCalculo = 9 Then
            locSqlConPat = locSqlConPat & "9,"
        Else
            locSqlConPat = locSqlConPat & "6,"
        End If
        locSqlConPat = Mid(locSqlConPat, 1, Len6(locSqlConPat) - 1)
        locSqlConPat = locSqlConPat & ")"
        locSqlConPat = locSqlConPat & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaConPat, 1)
            If Trim(locVerbaConPat(x).campo1) <> "" Then
                locSqlConPat = locSqlConPat & locVerbaConPat(x).campo1 & ","
            End If
        Next
        locSqlConPat = Mid(locSqlConPat, 1, Len6(locSqlConPat) - 1)
        locSqlConPat = locSqlConPat & ")"
        locSqlConPat = locSqlConPat & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' Built the same way, using the Beneficio codes loaded from cdTipo 17.
        locSqlBeneficio = " AND tpCalculo in ("
        If locTpCalculo = 9 Then
            locSqlBeneficio = locSqlBeneficio & "9,"
        Else
            locSqlBeneficio = locSqlBeneficio & "6,"
        End If
        locSqlBeneficio = Mid(locSqlBeneficio, 1, Len6(locSqlBeneficio) - 1)
        locSqlBeneficio = locSqlBeneficio & ")"
        locSqlBeneficio = locSqlBeneficio & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaBeneficio, 1)
            If Trim(locVerbaBeneficio(x).campo1) <> "" Then
                locSqlBeneficio = locSqlBeneficio & locVerbaBeneficio(x).campo1 & ","
            End If
        Next
        locSqlBeneficio = Mid(locSqlBeneficio, 1, Len6(locSqlBeneficio) - 1)
        locSqlBeneficio = locSqlBeneficio & ")"
        locSqlBeneficio = locSqlBeneficio & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' Built the same way, using the Amortizacao codes loaded from cdTipo 18.
        locSqlAmortizacao = " AND tpCalculo in ("
        If locTpCalculo = 9 Then
            locSqlAmortizacao = locSqlAmortizacao & "9,"
        Else
            locSqlAmortizacao = locSqlAmortizacao & "6,"
        End If
        locSqlAmortizacao = Mid(locSqlAmortizacao, 1, Len6(locSqlAmortizacao) - 1)
        locSqlAmortizacao = locSqlAmortizacao & ")"
        locSqlAmortizacao = locSqlAmortizacao & " AND Fichafinanceira.cdVerba in ( 0,"
        For x = 0 To UBound6(locVerbaAmortizacao, 1)
            If Trim(locVerbaAmortizacao(x).campo1) <> "" Then
                locSqlAmortizacao = locSqlAmortizacao & locVerbaAmortizacao(x).campo1 & ","
            End If
        Next
        locSqlAmortizacao = Mid(locSqlAmortizacao, 1, Len6(locSqlAmortizacao) - 1)
        locSqlAmortizacao = locSqlAmortizacao & ")"
        locSqlAmortizacao = locSqlAmortizacao & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        ' A base name is set only when none exists yet. Type 9 gives "Fupr" plus mmyy of the
        ' competence; any other type gives "Fupr13_" plus mmyy.
        If locTxtNomeArq = "" Then
            If locTpCalculo = 9 Then
                locTxtNomeArq = "Fupr" & Format6(locDtCompetencia, "mmyy", 0, 0)
            Else
                locTxtNomeArq = "Fupr13_" & Format6(locDtCompetencia, "mmyy", 0, 0)
            End If
        End If
        ' This value is overwritten a few lines below before it is read.
        LocNmDiretorio = CurDir6("")
        ' The default path is the database path, then the company code padded to four digits as a
        ' folder, then the base name with ".TXT". The branch avoids a doubled backslash when
        ' glbPathDatabase already ends with one.
        If Trim(txtNMArquivo.Text) = "" Then
            If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
                txtNMArquivo.Text = glbPathDatabase & Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(locTxtNomeArq) & ".TXT"
            Else
                txtNMArquivo.Text = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(locTxtNomeArq) & ".TXT"
            End If
        End If
        ' The check is case-insensitive and matches ".TXT" anywhere in the name, not only at the
        ' end.
        If InStr(1, txtNMArquivo.Text, ".TXT", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .TXT", MsgBoxStyle.Exclamation)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        End If
        LocNmDiretorio = " "
        LocNmArquivo = " "
        ' The loop scans positions from the end. InStr(w, ...) finds the first backslash at or
        ' after w, so the first hit is the last backslash. For "C:\d\0001\F.TXT" the directory is
        ' "C:\d\0001\" and the file is "F.TXT". Without a backslash, both stay " ".
        For w = Len6(txtNMArquivo.Text) To 1 Step -1
            If InStr(w, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(w, txtNMArquivo.Text, "\", CompareMethod.Text))
                LocNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                Exit For
            End If
        Next w

        ' From here, file errors are read through Err.Number instead of stopping the routine.
        On Error Resume Next
        On Error Resume Next
        glbArqIntegracaoAberto = 0
        locNomeArquivo = txtNMArquivo.Text
        ' Releases any handle kept from an earlier run before a new free number is taken.
        FileClose6(locNumeroArquivo)
        locNumeroArquivo = FreeFile6(0)
        LocInExiste = False
        ' Opening for Input succeeds only if the file exists, so this serves as an existence test.
        FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            LocInExiste = True
            ' Declining to replace the file, or failing to reopen it for output, returns focus to
            ' the file name and ends the run.
            If supFMsgBox("Arquivo: " & locNomeArquivo & " já existe. Deseja substituí-lo?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
                FileClose6(locNumeroArquivo)
                ' Err is cleared so the check below reflects only the output open.
                Err.Number = 0
                FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number <> 0 Then
                    ' Runtime error 70 is "Permission denied". It is reported as the file being
                    ' held exclusively by another user; every other error gets a generic creation
                    ' message.
                    If Err.Number = 70 Then
                        glbMsg = "Arquivo: " & locNomeArquivo
                        glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                        supSMsgBox(glbMsg, MsgBoxStyle.Critical)
                    Else
                        supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, MsgBoxStyle.Exclamation)
                    End If
                    supVoltaCampo(txtNMArquivo)
                    Exit Sub
                End If
            Else
                FileClose6(locNumeroArquivo)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If
        Else
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            ' A file that does not exist is created, empty, by opening it for output. Failures are
            ' reported as in the overwrite branch.
            FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                If Err.Number = 70 Then
                    glbMsg = "Arquivo: " & locNomeArquivo
                    glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                    supSMsgBox(glbMsg, MsgBoxStyle.Critical)
                Else
                    supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, MsgBoxStyle.Critical)
                End If
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If
        End If
        ' The handle is closed here because this open only proved the file can be written. The
        ' export itself is written later through file number 1.
        FileClose6(locNumeroArquivo)

        glbArqIntegracaoAberto = 0
        txtNMArquivo_Enter()

        ' An empty name at this point ends the run before any progress UI is shown.
        If txtNMArquivo.Text = "" Then
            supSMsgBox("Arquivo de destino Inexistente", MsgBoxStyle.Exclamation)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        End If

        ' The progress panel and cancel button are shown, and Gera is disabled. loccancela is
        ' cleared so the checks after each stage start from "not cancelled".
        pnlAviso.Caption = "Aguarde... Gerando Pessoal "
        pnlAviso.Visible = True

        cmdCancelaProcesso.Visible = True
        sbbButtonBar.ButtonEnabled("Gera") = False
        supVoltaCampo(cmdCancelaProcesso)
        loccancela = False

        ' When no employees are selected, locSelecionou stays False, so snpFuncionario is not
        ' closed below.
        If SelecionaFuncionario = False Then
            locSelecionou = False
            supSMsgBox("Não foram encontados dados para a geração!", MsgBoxStyle.Exclamation)
        Else
            locSelecionou = True
            Err.Number = 0
            ' The export uses the fixed file number 1, not locNumeroArquivo. Errors from this open
            ' are still suppressed.
            FileOpen6(1, Trim(txtNMArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            ' Dependents are generated only after the employee stage succeeds and was not
            ' cancelled.
            If GeraFuncionarios = False Then
                supSMsgBox("Ocorreu erro na geração!" & Chr(13) & "Processo Cancelado!", MsgBoxStyle.Exclamation)
            ElseIf loccancela = False Then
                If GeraDependente() = False Then
                    supSMsgBox("Ocorreu erro na geração!" & Chr(13) & "Processo Cancelado!", MsgBoxStyle.Exclamation)
                ElseIf loccancela = False Then
                    ' Success path: the run is logged, file 1 is closed and the UI is restored.
                    ' The routine then exits before the cleanup below.
                    supLogAtualizacao(sbbButtonBar.Menu, "ALT GERACAOFUPR")
                    FileClose6(1)
                    pnlAviso.Visible = False
                    cmdCancelaProcesso.Visible = False
                    If locSelecionou = True Then
                        snpFuncionario.Close()
                    End If

                    supSMsgBox("Processo de geração concluído.", MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
        End If

        ' This point is reached when there is no data, a stage fails, or the run is cancelled.
        If locSelecionou = True Then
            snpFuncionario.Close()
        End If
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        ' Errors are suppressed, so a missing file does not stop the deletion. The path is rebuilt
        ' from locTxtNomeArq and the default folder, not from the text typed into txtNMArquivo.
        On Error Resume Next
        If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
            Kill(glbPathDatabase & Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(locTxtNomeArq) & ".TXT")
        Else
            Kill(glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(locTxtNomeArq) & ".TXT")
        End If
    End Sub
End Class
