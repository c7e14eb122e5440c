' Writes SEFIP text files for one competence from rows already stored in SEFIPMovimento, with one
' output folder per group of modality codes: sefip0, sefip1, sefip7, sefip8 and sefip9.
' GravaArquivosSEFIP first clears those folders and resolves the competence key if the shared
' field glffk_SEFIP_Historico_Competencia is still zero. It then caches the one-line record types
' 0, 10, 12, 20, 21 and 90 in memory. Next it walks the distinct modalities that have detail rows.
' For each group it prints the header, each type-10 block with its 13/14 rows, and each type-30
' row followed by its type-32 rows, and it ends the file with the trailer. Flags set while writing
' the 0/100 and 7/107 groups decide which rows the 1/101 and 8/108 groups keep, so the ascending
' order of the modality loop matters.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports LayoutsESocial

Imports GARMETIX.eSocial.Model

Partial Public Class clrGeracaoGfip
    Inherits SUControlador

    ''' <summary>
    ''' PnmDir is the base folder under which the sefip subfolders are cleared and rewritten. PData
    ''' and PCompetencia13 are used only when glffk_SEFIP_Historico_Competencia is zero on entry, to
    ''' find the competence row. When the field is already set, the caller has chosen the competence
    ''' and both parameters are ignored. The routine returns nothing; its result is the set of files
    ''' on disk. Any failed recordset creation ends it early with Exit Sub.
    ''' </summary>
    Public Sub GravaArquivosSEFIP(ByVal PnmDir As String, ByVal PData As String, ByVal PCompetencia13 As Boolean)
        ' Holds the file number returned by AbreArquivo for the current modality group. Each
        ' branch opens its file, prints every line through this number and closes it before the
        ' loop moves on, so at most one output file is open at a time.
        Dim nrArquivo As Short

        Dim objRs As DAORecordset
        Dim objRsModalidade As DAORecordset

        ' Holds the type-0 header line. Each branch edits field 18 of this same string in place
        ' before printing it, so a later branch starts from whatever the previous branch left in
        ' that field.
        Dim locRegistro As String = ""
        ' Index 0 of each of these arrays is never filled. ReDim (0) followed by growth by one
        ' means entries live at 1..UBound, so UBound equals the number of rows of that type.
        Dim locArrayRegistro10() As String
        Dim locArrayRegistro12() As String
        Dim locArrayRegistro20() As String
        Dim locArrayRegistro21() As String
        ' Holds the type-90 trailer line, which is printed as the last line of every file written.
        Dim locRegistro90 As String = ""

        ' True until the current type-10 line, and its type-12 companion, has been printed. The
        ' type-10 line is therefore written lazily, just before the first detail row that belongs
        ' to it, and at most once per file.
        Dim locAchouRegistro As Boolean
        ' Loop index over the type-10 array. The same index also selects the type-12 entry,
        ' pairing the nth type-12 row with the nth type-10 row.
        Dim locControle As Short

        ' Loop index over the type-20 array. The same index selects the type-21 entry when one
        ' exists at that position.
        Dim locControleEvento As Short
        ' Plays the role of locAchouRegistro for type-20 lines: true until the current type-20
        ' line has been printed ahead of its first matching type-30 row.
        Dim locAchouTomador As Boolean

        ' The hourglass pointer is set here while files are written.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Errors are ignored for the cleanup below, so a folder that does not exist, or is already
        ' empty, does not stop the routine.
        On Error Resume Next

        ' Kill deletes every file in each subfolder, so RmDir below can remove the folder, which
        ' must be empty. The folders are recreated on demand only for the groups that actually
        ' have rows.
        Kill(PnmDir & "\sefip0\*.*")
        Kill(PnmDir & "\sefip1\*.*")
        Kill(PnmDir & "\sefip7\*.*")
        Kill(PnmDir & "\sefip8\*.*")
        Kill(PnmDir & "\sefip9\*.*")
        RmDir(PnmDir & "\sefip0")
        RmDir(PnmDir & "\sefip1")
        RmDir(PnmDir & "\sefip7")
        RmDir(PnmDir & "\sefip8")
        RmDir(PnmDir & "\sefip9")

        ' From here on, any runtime error goes to VerificaErro instead of being skipped.
        On Error GoTo VerificaErro

        Dim locCarregaTelaProgresso As Boolean = False
        ' A zero key means no competence has been selected yet. In that case the routine looks the
        ' key up itself and flags locCarregaTelaProgresso. That flag later suppresses the progress
        ' panel, blanks header field 18 for sefip0, and narrows the sefip0 modalities to 0 and
        ' 100.
        If glffk_SEFIP_Historico_Competencia = 0 Then
            locCarregaTelaProgresso = True

            glbSQL = "SELECT TOP 1 pkid FROM SEFIP_HISTORICO_COMPETENCIA "
            ' PData is formatted with the mask "00/0000". The last four characters of the result
            ' fill NR_ANO_COMPETENCIA and the first two fill NR_MES_COMPETENCIA.
            glbSQL = glbSQL & " WHERE NR_ANO_COMPETENCIA = " & Right(VB6Methods.Format6(PData, "00/0000", 0, 0), 4)
            glbSQL = glbSQL & " AND NR_MES_COMPETENCIA = " & Left(VB6Methods.Format6(PData, "00/0000", 0, 0), 2)
            ' The flag column is compared with -1 for a 13th-month competence and with 0
            ' otherwise; -1 is the numeric value of True in VB.
            glbSQL = glbSQL & " AND FL_COMPETENCIA_13 = "
            If PCompetencia13 = True Then
                glbSQL = glbSQL & "-1"
            Else
                glbSQL = glbSQL & "0"
            End If
            ' Only the row with NR_RETIFICADORA = 0 is looked up here, and TOP 1 takes a single
            ' row if several match.
            glbSQL = glbSQL & " AND NR_RETIFICADORA = 0"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

            ' If no row matches, the key stays 0. Every later query then filters on
            ' fk_sefip_historico_competencia = 0, and an empty set of rows simply produces no
            ' group files.
            If Not objRs.EOF Then glffk_SEFIP_Historico_Competencia = objRs.Fields("PKID").Value

            objRs.Close()

            ' subCarregaLayout is called only on this path. When a caller presets the key, the
            ' Layout tables used below must already be loaded.
            Call subCarregaLayout()
        End If

        ' locArquivoNormal is set while the 0/100 group scans modality 1/101 rows, and it is read
        ' by the 1/101 group. locArquivoSindica is set while the 7/107 group scans modality 8/108
        ' rows, and it is read by the 8/108 group.
        Dim locArquivoNormal As Boolean = False
        Dim locArquivoSindica As Boolean = False

        ' Each array restarts with only the unused slot 0, so UBound is 0 until the first row of
        ' that type is added.
        ReDim locArrayRegistro10(0)
        ReDim locArrayRegistro12(0)
        ReDim locArrayRegistro20(0)
        ReDim locArrayRegistro21(0)

        ' The progress panel is driven only when a caller preset the competence key, that is, when
        ' locCarregaTelaProgresso is False.
        If locCarregaTelaProgresso = False Then
            pnlProcesso.Caption = "Gravando SEFIP"
            pnlProcesso.Refresh()
            pnlProgresso.FloodPercent = 0
            pnlProcesso.Refresh()
            LocCdContador = 0
            locPcProgresso = 0
        End If

        ' The ORDER BY on tpRegistro, then cdChave, puts the type-10, 12, 20 and 21 arrays in
        ' cdChave order. This is what lines up the nth type-12 row with the nth type-10 row, and
        ' the nth type-21 row with the nth type-20 row.
        glbSQL = "SELECT tpRegistro, cdRegistro FROM SEFIPMovimento"
        glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
        glbSQL = glbSQL & " AND tpRegistro IN(0,10,12,20,21,90)"
        glbSQL = glbSQL & " ORDER BY tpRegistro, cdChave"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

        Do Until objRs.EOF
            Select Case objRs.Fields("tpRegistro").Value
                Case 0
                    ' Types 0 and 90 are kept in a single variable, so if several rows exist, the
                    ' last one read wins.
                    locRegistro = objRs.Fields("cdRegistro").Value

                Case 10
                    ' Grows the array by one and stores the row at the new top index. After three
                    ' type-10 rows, UBound is 3 and the rows sit at indexes 1, 2 and 3.
                    ReDim Preserve locArrayRegistro10(VB6ArrayMethods.UBound6(locArrayRegistro10, 1) + 1)
                    locArrayRegistro10(VB6ArrayMethods.UBound6(locArrayRegistro10, 1)) = objRs.Fields("cdRegistro").Value

                Case 12
                    ReDim Preserve locArrayRegistro12(VB6ArrayMethods.UBound6(locArrayRegistro12, 1) + 1)
                    locArrayRegistro12(VB6ArrayMethods.UBound6(locArrayRegistro12, 1)) = objRs.Fields("cdRegistro").Value

                Case 20
                    ReDim Preserve locArrayRegistro20(VB6ArrayMethods.UBound6(locArrayRegistro20, 1) + 1)
                    locArrayRegistro20(VB6ArrayMethods.UBound6(locArrayRegistro20, 1)) = objRs.Fields("cdRegistro").Value

                Case 21
                    ReDim Preserve locArrayRegistro21(VB6ArrayMethods.UBound6(locArrayRegistro21, 1) + 1)
                    locArrayRegistro21(VB6ArrayMethods.UBound6(locArrayRegistro21, 1)) = objRs.Fields("cdRegistro").Value

                Case 90
                    locRegistro90 = objRs.Fields("cdRegistro").Value
            End Select

            objRs.MoveNext()
        Loop

        objRs.Close()

        ' Collects each modality code that has detail rows of type 13, 14, 30 or 32. Sorted
        ' ascending, a typical list reads 0, 1, 7, 8, 9, 100, 101, 107, 108, 109. Codes 100 to 109
        ' are therefore reached after all codes 0 to 9, and a group whose two codes both occur
        ' (for example 1 and 101) runs its branch twice.
        glbSQL = "SELECT distinct cdModalidade"
        glbSQL = glbSQL & " FROM SEFIPMovimento"
        glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
        glbSQL = glbSQL & " AND tpRegistro IN(13,14,30,32)"
        glbSQL = glbSQL & " ORDER BY cdModalidade"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRsModalidade) Then Exit Sub

        Do Until objRsModalidade.EOF

            ' Group 0/100 writes to sefip0. It also scans modality 1/101 rows when
            ' locCarregaTelaProgresso is False, which is how locArquivoNormal gets set before the
            ' 1/101 group runs.
            If objRsModalidade.Fields("cdModalidade").Value = 0 Or objRsModalidade.Fields("cdModalidade").Value = 100 Then
                ' The number returned by AbreArquivo is the file number that every print in this
                ' branch uses until FileClose6 below.
                nrArquivo = AbreArquivo(PnmDir & "\Sefip0")
                If locCarregaTelaProgresso = True Then
                    ' Field 18 is blanked only when this routine looked up the competence itself.
                    ' Otherwise the header keeps whatever field 18 holds now: the stored value on
                    ' a first pass, or the value left by an earlier branch. For example, when
                    ' modality 100 follows 9, the field still holds the value the 9/109 branch
                    ' set.
                    Mid(locRegistro, Layout00(18).PosIni, Layout00(18).Tamanho) = " "
                End If
                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro)

                ' One pass per type-10 record, in cdChave order. A type-10 record with no matching
                ' 13/14 or 30 rows in this group prints nothing.
                For locControle = 1 To VB6ArrayMethods.UBound6(locArrayRegistro10, 1)
                    locAchouRegistro = True

                    glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    ' Builds a key prefix from fields 2 and 3 of the type-10 line, cut out by
                    ' PosIni and Tamanho. "*" is the wildcard, so every 13/14 row whose cdChave
                    ' starts with that prefix is selected.
                    glbSQL = glbSQL & " AND cdChave LIKE """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & "*"""
                    glbSQL = glbSQL & " AND tpRegistro IN(13,14)"
                    If locCarregaTelaProgresso = False Then
                        ' When the key was preset, modalities 1 and 101 are included, so the
                        ' sefip0 file also carries their 13/14 rows. When the routine looked the
                        ' key up itself, only 0 and 100 are included.
                        glbSQL = glbSQL & " AND cdModalidade IN(0,1,100,101)"
                    Else
                        glbSQL = glbSQL & " AND cdModalidade IN(0,100)"
                    End If
                    ' Sorting by tpRegistro puts the type-13 rows before the type-14 rows under
                    ' each type-10 line.
                    glbSQL = glbSQL & " ORDER BY tpRegistro"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    ' The counter and step are reset for each type-10 record, so the bar shows
                    ' progress within the current record rather than across the whole file.
                    If locCarregaTelaProgresso = False Then
                        pnlProcesso.Caption = "Gravando SEFIP"
                        pnlProcesso.Refresh()
                        pnlProgresso.FloodPercent = 0
                        pnlProcesso.Refresh()
                        LocCdContador = 0
                        locPcProgresso = 0
                    End If

                    Do Until objRs.EOF
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            locAchouRegistro = False
                        End If

                        ' The 13/14 rows are copied to the file unchanged, exactly as stored in
                        ' cdRegistro.
                        VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                        objRs.MoveNext()
                    Loop

                    objRs.Close()

                    ' Reads the type-30 rows and joins the company table to obtain cd_Empresa as
                    ' cdEmpresa. Together with cdMatricula, sqContrato and cdModalidade, that
                    ' value locates the type-32 rows that follow each type-30 row.
                    glbSQL = "SELECT cdModalidade,cdMatricula,sqContrato,cdRegistro,cdChave, SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa as cdEmpresa FROM SEFIPMovimento "
                    glbSQL = glbSQL & "INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND tpRegistro IN(30)"
                    ' Requires an exact match of the first 15 characters of cdChave with the same
                    ' field-2-and-3 prefix used in the LIKE above, instead of a prefix match.
                    glbSQL = glbSQL & " AND mid(cdChave,1,15) = """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & """"
                    If locCarregaTelaProgresso = False Then
                        glbSQL = glbSQL & " AND cdModalidade IN(0,1,100,101)"
                    Else
                        glbSQL = glbSQL & " AND cdModalidade IN(0,100)"
                    End If
                    ' Orders by the first 43 characters, then the four characters at position 48,
                    ' the two at 46, the two at 44, and the two at 52. Within positions 44 to 51,
                    ' the last four characters therefore sort first and the first two sort last.
                    glbSQL = glbSQL & " ORDER BY mid(cdRegistro,1,43), mid(cdRegistro,48,4), mid(cdRegistro,46,2), mid(cdRegistro,44,2), mid(cdRegistro,52,2)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    ' Progress step per row. With 40 type-30 rows the step is 100 / 40 = 2.5, so
                    ' the bar reaches 100 at the 40th row. With no rows the step stays at 0.
                    If objRs.RecordCount > 0 Then locPcProgresso = 100 / objRs.RecordCount

                    ' The type-10 header is printed here when type-30 rows exist but no 13/14 rows
                    ' did, so the header always comes before the first detail line under it.
                    If objRs.EOF = False Then
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            locAchouRegistro = False
                        End If
                    End If

                    ' locGeraTomador is a class-level flag. When it is True, type-30 rows are
                    ' grouped under the type-20 line whose key they match. A type-30 row that
                    ' matches no type-20 line is not printed in this mode.
                    If locGeraTomador Then

                        ' For each type-20 record the cursor rewinds with MoveFirst and rescans
                        ' every type-30 row. The scan work is therefore the number of type-20
                        ' records times the number of type-30 rows.
                        For locControleEvento = 1 To VB6ArrayMethods.UBound6(locArrayRegistro20, 1)
                            objRs.MoveFirst()
                            locAchouTomador = True
                            Do Until objRs.EOF

                                ' A type-30 row belongs to this type-20 line when its whole
                                ' cdChave equals fields 2, 3, 4 and 5 of the type-20 line joined
                                ' together.
                                If objRs.Fields("cdChave").Value = Mid(locArrayRegistro20(locControleEvento), Layout20(2).PosIni, Layout20(2).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(3).PosIni, Layout20(3).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(4).PosIni, Layout20(4).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(5).PosIni, Layout20(5).Tamanho) Then
                                    If locAchouTomador = True Then
                                        VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro20(locControleEvento))
                                        ' The type-21 line at the same index is printed only if
                                        ' the array reaches that index and the entry is not blank,
                                        ' so a type-20 record without a type-21 partner is
                                        ' allowed.
                                        If VB6ArrayMethods.UBound6(locArrayRegistro21, 1) >= locControleEvento Then
                                            If Trim(locArrayRegistro21(locControleEvento)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro21(locControleEvento))
                                        End If
                                        locAchouTomador = False
                                    End If

                                    ' Seeing any modality 1 or 101 row here sets locArquivoNormal.
                                    ' That changes the sefip1 group below to an exists-check and
                                    ' keeps only the 101 rows whose field 8 holds 1 to 7.
                                    If objRs.Fields("cdModalidade").Value = 1 Or objRs.Fields("cdModalidade").Value = 101 Then locArquivoNormal = True

                                    ' For modality 101, field 8 of the type-30 layout decides
                                    ' which file gets the row. Values 1 to 7 are left for sefip1.
                                    ' Any other value, including a blank field, which Val reads as
                                    ' 0, is written here along with its type-32 rows.
                                    If objRs.Fields("cdModalidade").Value = 101 Then
                                        'verificar se é o ultimo registro 32
                                        Select Case Val(Mid(objRs.Fields("cdRegistro").Value, Layout30(8).PosIni, Layout30(8).Tamanho))
                                            Case 1, 2, 3, 4, 5, 6, 7

                                            Case Else
                                                ' The type-30 row is printed first, and its type-32
                                                ' rows follow immediately after it.
                                                VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                                ' Selects the type-32 rows of the same cdMatricula,
                                                ' sqContrato, cdModalidade and company cd_Empresa as
                                                ' the current type-30 row. No ORDER BY is given, so
                                                ' they come out in the order the database returns
                                                ' them.
                                                glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                                glbSQL = glbSQL & "INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                                glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                                glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                                glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                                glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                                glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                                glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                                ' No output recordset is passed in this call, and
                                                ' the rows are then read from the shared
                                                ' glbSnapShot. objRs keeps its position in the outer
                                                ' type-30 scan.
                                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                                Do Until glbSnapShot.EOF
                                                    VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                                    glbSnapShot.MoveNext()
                                                Loop

                                                glbSnapShot.Close()
                                        End Select
                                    Else
                                        ' Modalities other than 101 (0, 1 or 100) are always
                                        ' written here, each followed by its type-32 rows.
                                        VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                        glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                        glbSQL = glbSQL & "INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                        glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                        glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                        glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                        glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                        glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                        glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                        Do Until glbSnapShot.EOF
                                            VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    End If
                                End If
                                objRs.MoveNext()
                            Loop
                        Next

                    Else    ' locGeraTomador = False

                        ' Without grouping by type-20 line, every type-30 row is printed once, in
                        ' the sort order given above. The same rules apply: modality 101 rows with
                        ' field 8 from 1 to 7 are skipped, and each printed row is followed by its
                        ' type-32 rows.
                        Do Until objRs.EOF

                            If objRs.Fields("cdModalidade").Value = 1 Or objRs.Fields("cdModalidade").Value = 101 Then locArquivoNormal = True

                            If objRs.Fields("cdModalidade").Value = 101 Then
                                'verificar se é o ultimo registro 32
                                Select Case Val(Mid(objRs.Fields("cdRegistro").Value, Layout30(8).PosIni, Layout30(8).Tamanho))
                                    Case 1, 2, 3, 4, 5, 6, 7

                                    Case Else
                                        VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                        glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                        glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                        glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                        glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                        glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                        glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                        glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                        glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                        Do Until glbSnapShot.EOF
                                            VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                End Select
                            Else
                                VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
                                glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                Do Until glbSnapShot.EOF
                                    VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                    glbSnapShot.MoveNext()
                                Loop

                                glbSnapShot.Close()
                            End If

                            ' Advances the bar by one step and caps it at 100. On the panel-driven
                            ' path, 40 rows at a step of 2.5 reach exactly 100.
                            LocCdContador = LocCdContador + 1

                            If locCarregaTelaProgresso = False Then pnlProgresso.FloodPercent = If(LocCdContador * locPcProgresso > 100, 100, LocCdContador * locPcProgresso)

                            ' DoEvents6 lets the form repaint and process input between rows
                            ' during a long write.
                            VB6Methods.DoEvents6()

                            objRs.MoveNext()
                        Loop

                    End If

                    objRs.Close()

                Next
                ' Every group file ends with the cached type-90 line, printed just before the file
                ' is closed.
                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro90)
                VB6FileMethods.FileClose6(nrArquivo)

            ElseIf objRsModalidade.Fields("cdModalidade").Value = 1 Or objRsModalidade.Fields("cdModalidade").Value = 101 Then

                ' When locArquivoNormal was set by the 0/100 group, this file is written only if
                ' some modality 101 type-30 row has field 8 between 1 and 7. Otherwise the jump to
                ' ContinuaProximo skips the file entirely.
                If locArquivoNormal Then
                    glbSQL = "SELECT cdModalidade,cdMatricula,sqContrato,cdRegistro,cdChave, SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_empresa as cdEmpresa FROM SEFIPMovimento "
                    glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND tpRegistro IN(30)"
                    glbSQL = glbSQL & " AND cdModalidade = 101"
                    ' Field 8 is cut out of cdRegistro in SQL, using the same PosIni and Tamanho
                    ' as the in-memory Select Case tests. This keeps the split between the sefip0
                    ' and sefip1 files consistent.
                    glbSQL = glbSQL & " AND mid(cdRegistro," & Layout30(8).PosIni & "," & Layout30(8).Tamanho & ") IN(1,2,3,4,5,6,7) "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    If objRs.EOF = True Then
                        objRs.Close()
                        GoTo ContinuaProximo
                    End If

                    objRs.Close()
                End If

                ' Opens the sefip1 file. Its rows are either all 1/101 rows, or, when
                ' locArquivoNormal is set, only the 101 rows with field 8 from 1 to 7.
                nrArquivo = AbreArquivo(PnmDir & "\Sefip1")

                ' Assigning to Mid replaces at most as many characters as the new text has. If
                ' field 18 is wider than one character, only its first position becomes "1" and
                ' the rest keeps its earlier content.
                Mid(locRegistro, Layout00(18).PosIni, Layout00(18).Tamanho) = "1"
                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro)

                For locControle = 1 To VB6ArrayMethods.UBound6(locArrayRegistro10, 1)
                    locAchouRegistro = True

                    glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND cdChave LIKE """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & "*"""
                    glbSQL = glbSQL & " AND tpRegistro IN(13,14)"
                    ' The filter mirrors the type-30 selection, so 13/14 rows follow the same
                    ' split. The ORDER BY tpRegistro is appended only in the Else part.
                    If locArquivoNormal Then
                        glbSQL = glbSQL & " AND cdModalidade = 101"
                        glbSQL = glbSQL & " AND mid(cdRegistro," & Layout30(8).PosIni & "," & Layout30(8).Tamanho & ") IN(1,2,3,4,5,6,7) "
                    Else
                        glbSQL = glbSQL & " AND cdModalidade IN(1,101)"
                        glbSQL = glbSQL & " ORDER BY tpRegistro"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    Do Until objRs.EOF
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            locAchouRegistro = False
                        End If

                        VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                        objRs.MoveNext()
                    Loop

                    objRs.Close()

                    ' Reads the type-30 rows for this type-10 prefix using the same modality
                    ' filter as the 13/14 query above, and joins the company table for cdEmpresa.
                    glbSQL = "SELECT cdModalidade,cdMatricula,sqContrato,cdRegistro,cdChave,SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_empresa as cdEmpresa FROM SEFIPMovimento"
                    glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND tpRegistro IN(30)"
                    If locArquivoNormal Then
                        glbSQL = glbSQL & " AND cdModalidade = 101"
                        glbSQL = glbSQL & " AND mid(cdRegistro," & Layout30(8).PosIni & "," & Layout30(8).Tamanho & ") IN(1,2,3,4,5,6,7) "
                    Else
                        glbSQL = glbSQL & " AND cdModalidade IN(1,101)"
                    End If
                    glbSQL = glbSQL & " AND mid(cdChave,1,15) = """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & """"
                    glbSQL = glbSQL & " ORDER BY mid(cdRegistro,1,43), mid(cdRegistro,48,4), mid(cdRegistro,46,2), mid(cdRegistro,44,2), mid(cdRegistro,52,2)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    ' The progress panel is reset after the query here, whereas the 0/100 group
                    ' resets it before the type-30 query. Either way the reset happens before the
                    ' step is computed below.
                    If locCarregaTelaProgresso = False Then
                        pnlProcesso.Caption = "Gravando SEFIP"
                        pnlProcesso.Refresh()
                        pnlProgresso.FloodPercent = 0
                        pnlProcesso.Refresh()
                        LocCdContador = 0
                        locPcProgresso = 0
                    End If

                    If objRs.RecordCount > 0 Then locPcProgresso = 100 / objRs.RecordCount

                    If objRs.EOF = False Then
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            ' Here the type-12 entry is read only if the array reaches this index.
                            ' The other prints of type-12 lines index the array without this
                            ' check.
                            If VB6ArrayMethods.UBound6(locArrayRegistro12, 1) >= locControle Then
                                If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            End If
                            locAchouRegistro = False
                        End If
                    End If

                    ' In this group, each matching type-30 row is printed with its type-32 rows.
                    ' The field-8 split was already applied in the SQL, so no Select Case on field
                    ' 8 is needed.
                    If locGeraTomador Then

                        For locControleEvento = 1 To VB6ArrayMethods.UBound6(locArrayRegistro20, 1)
                            objRs.MoveFirst()
                            locAchouTomador = True
                            Do Until objRs.EOF

                                If objRs.Fields("cdChave").Value = Mid(locArrayRegistro20(locControleEvento), Layout20(2).PosIni, Layout20(2).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(3).PosIni, Layout20(3).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(4).PosIni, Layout20(4).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(5).PosIni, Layout20(5).Tamanho) Then
                                    If locAchouTomador = True Then
                                        VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro20(locControleEvento))
                                        If VB6ArrayMethods.UBound6(locArrayRegistro21, 1) >= locControleEvento Then
                                            If Trim(locArrayRegistro21(locControleEvento)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro21(locControleEvento))
                                        End If
                                        locAchouTomador = False
                                    End If

                                    VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                    glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                    glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                    glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                    glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                    glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                    glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                    glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                    Do Until glbSnapShot.EOF
                                        VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                        glbSnapShot.MoveNext()
                                    Loop

                                    glbSnapShot.Close()

                                End If

                                ' The counter advances for every row scanned, in every type-20
                                ' pass. With 2 type-20 records and 30 rows, it reaches 60 at a
                                ' step of 100 / 30, and the cap holds the bar at 100.
                                LocCdContador = LocCdContador + 1

                                If locCarregaTelaProgresso = False Then pnlProgresso.FloodPercent = If(LocCdContador * locPcProgresso > 100, 100, LocCdContador * locPcProgresso)

                                VB6Methods.DoEvents6()

                                objRs.MoveNext()
                            Loop
                        Next

                    Else    ' locGeraTomador = False

                        ' Without type-20 grouping, each type-30 row is printed with its type-32
                        ' rows, with no further modality test.
                        Do Until objRs.EOF

                            VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                            glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                            glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                            glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                            glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                            glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                            glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                            glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                            glbSQL = glbSQL & " AND tpRegistro IN(32)"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                            Do Until glbSnapShot.EOF
                                VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                glbSnapShot.MoveNext()
                            Loop

                            glbSnapShot.Close()

                            LocCdContador = LocCdContador + 1

                            If locCarregaTelaProgresso = False Then pnlProgresso.FloodPercent = If(LocCdContador * locPcProgresso > 100, 100, LocCdContador * locPcProgresso)

                            VB6Methods.DoEvents6()

                            objRs.MoveNext()
                        Loop

                    End If

                    objRs.Close()

                Next
                ' Closes sefip1 after the trailer. A second pass for the other code of the pair (1
                ' or 101) calls AbreArquivo on the same folder again.
                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro90)
                VB6FileMethods.FileClose6(nrArquivo)

            ElseIf objRsModalidade.Fields("cdModalidade").Value = 7 Or objRsModalidade.Fields("cdModalidade").Value = 107 Then

                ' Group 7/107 writes to sefip7. Its queries also take modalities 8 and 108, which
                ' is how locArquivoSindica gets set before the 8/108 group runs.
                nrArquivo = AbreArquivo(PnmDir & "\Sefip7")

                ' Field 18 of the shared header becomes "7" for this file.
                Mid(locRegistro, Layout00(18).PosIni, Layout00(18).Tamanho) = "7"
                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro)

                For locControle = 1 To VB6ArrayMethods.UBound6(locArrayRegistro10, 1)
                    locAchouRegistro = True

                    glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND cdChave LIKE """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & "*"""
                    glbSQL = glbSQL & " AND tpRegistro IN(13,14)"
                    ' The 13/14 rows of modalities 7, 8, 107 and 108 are included regardless of
                    ' field 8, because the 108 field-8 split is applied only to type-30 rows in
                    ' this group.
                    glbSQL = glbSQL & " AND cdModalidade IN(7,8,107,108)"
                    glbSQL = glbSQL & " ORDER BY tpRegistro"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    Do Until objRs.EOF
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            locAchouRegistro = False
                        End If

                        VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                        objRs.MoveNext()
                    Loop

                    objRs.Close()

                    ' Here cdEmpresa is read directly from SEFIPMovimento, with no join to the
                    ' company table. The type-32 lookups below still match it against
                    ' SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa.
                    glbSQL = "SELECT cdModalidade,cdMatricula,sqContrato,cdRegistro,cdChave,cdEmpresa FROM SEFIPMovimento"
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND tpRegistro IN(30)"
                    glbSQL = glbSQL & " AND cdModalidade IN(7,8,107,108)"
                    glbSQL = glbSQL & " AND mid(cdChave,1,15) = """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & """"
                    glbSQL = glbSQL & " ORDER BY mid(cdRegistro,1,43), mid(cdRegistro,48,4), mid(cdRegistro,46,2), mid(cdRegistro,44,2), mid(cdRegistro,52,2)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    ' Resets the progress panel for this type-10 record when a caller preset the
                    ' competence.
                    If locCarregaTelaProgresso = False Then
                        pnlProcesso.Caption = "Gravando SEFIP"
                        pnlProcesso.Refresh()
                        pnlProgresso.FloodPercent = 0
                        pnlProcesso.Refresh()
                        LocCdContador = 0
                        locPcProgresso = 0
                    End If

                    If objRs.RecordCount > 0 Then locPcProgresso = 100 / objRs.RecordCount

                    If objRs.EOF = False Then
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            locAchouRegistro = False
                        End If
                    End If

                    If locGeraTomador Then

                        For locControleEvento = 1 To VB6ArrayMethods.UBound6(locArrayRegistro20, 1)
                            objRs.MoveFirst()
                            locAchouTomador = True
                            Do Until objRs.EOF

                                If objRs.Fields("cdChave").Value = Mid(locArrayRegistro20(locControleEvento), Layout20(2).PosIni, Layout20(2).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(3).PosIni, Layout20(3).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(4).PosIni, Layout20(4).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(5).PosIni, Layout20(5).Tamanho) Then
                                    If locAchouTomador = True Then
                                        VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro20(locControleEvento))
                                        If VB6ArrayMethods.UBound6(locArrayRegistro21, 1) >= locControleEvento Then
                                            If Trim(locArrayRegistro21(locControleEvento)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro21(locControleEvento))
                                        End If
                                        locAchouTomador = False
                                    End If

                                    ' Seeing any modality 8 or 108 row sets locArquivoSindica.
                                    ' That makes the 8/108 group check first for 108 rows with
                                    ' field 8 from 1 to 7, and keep only those.
                                    If objRs.Fields("cdModalidade").Value = 8 Or objRs.Fields("cdModalidade").Value = 108 Then locArquivoSindica = True

                                    ' Works like the 101 split in the 0/100 group. Modality 108
                                    ' rows with field 8 from 1 to 7 are held back for sefip8, and
                                    ' every other row is printed here with its type-32 rows.
                                    If objRs.Fields("cdModalidade").Value = 108 Then
                                        'verificar se é o ultimo registro 32
                                        Select Case Val(Mid(objRs.Fields("cdRegistro").Value, Layout30(8).PosIni, Layout30(8).Tamanho))
                                            Case 1, 2, 3, 4, 5, 6, 7

                                            Case Else
                                                VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                                glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                                glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                                glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                                glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                                glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                                glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                                glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                                glbSQL = glbSQL & " AND tpRegistro IN (32)"

                                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                                Do Until glbSnapShot.EOF
                                                    VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                                    glbSnapShot.MoveNext()
                                                Loop

                                                glbSnapShot.Close()
                                        End Select
                                    Else
                                        VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                        glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                        glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                        glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                        glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                        glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                        glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                        glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                        glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                        Do Until glbSnapShot.EOF
                                            VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    End If
                                End If

                                ' Counts each scanned row across all type-20 passes, using the
                                ' step computed from the type-30 row count.
                                LocCdContador = LocCdContador + 1

                                If locCarregaTelaProgresso = False Then pnlProgresso.FloodPercent = If(LocCdContador * locPcProgresso > 100, 100, LocCdContador * locPcProgresso)

                                VB6Methods.DoEvents6()

                                objRs.MoveNext()
                            Loop
                        Next

                    Else    ' locGeraTomador = False

                        ' The same 108 split applies when type-30 rows are not grouped by type-20
                        ' line.
                        Do Until objRs.EOF

                            If objRs.Fields("cdModalidade").Value = 8 Or objRs.Fields("cdModalidade").Value = 108 Then locArquivoSindica = True

                            If objRs.Fields("cdModalidade").Value = 108 Then
                                'verificar se é o ultimo registro 32
                                Select Case Val(Mid(objRs.Fields("cdRegistro").Value, Layout30(8).PosIni, Layout30(8).Tamanho))
                                    Case 1, 2, 3, 4, 5, 6, 7

                                    Case Else
                                        VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                        glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                        glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                        glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                        glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                        glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                        glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                        glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                        glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                        Do Until glbSnapShot.EOF
                                            VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                End Select
                            Else
                                VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                Do Until glbSnapShot.EOF
                                    VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                    glbSnapShot.MoveNext()
                                Loop

                                glbSnapShot.Close()
                            End If

                            LocCdContador = LocCdContador + 1

                            If locCarregaTelaProgresso = False Then pnlProgresso.FloodPercent = LocCdContador * locPcProgresso

                            VB6Methods.DoEvents6()

                            objRs.MoveNext()
                        Loop

                    End If

                    objRs.Close()

                Next
                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro90)
                VB6FileMethods.FileClose6(nrArquivo)

            ElseIf objRsModalidade.Fields("cdModalidade").Value = 8 Or objRsModalidade.Fields("cdModalidade").Value = 108 Then

                ' When locArquivoSindica is set, this group is written only if modality 108
                ' type-30 rows with field 8 from 1 to 7 exist. With none, the jump to
                ' ContinuaProximo skips the sefip8 file.
                If locArquivoSindica Then
                    glbSQL = "SELECT cdModalidade,cdMatricula,sqContrato,cdRegistro,cdChave,cdEmpresa FROM SEFIPMovimento"
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND tpRegistro IN(30)"
                    glbSQL = glbSQL & " AND cdModalidade = 108"
                    glbSQL = glbSQL & " AND mid(cdRegistro," & Layout30(8).PosIni & "," & Layout30(8).Tamanho & ") IN(1,2,3,4,5,6,7) "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    If objRs.EOF = True Then
                        objRs.Close()
                        GoTo ContinuaProximo
                    End If
                End If

                objRs.Close()

                ' Opens the sefip8 file. Its content is all 8/108 rows, or, when locArquivoSindica
                ' is set, only the 108 rows whose field 8 is from 1 to 7.
                nrArquivo = AbreArquivo(PnmDir & "\Sefip8")

                ' Field 18 of the shared header becomes "8" for this file.
                Mid(locRegistro, Layout00(18).PosIni, Layout00(18).Tamanho) = "8"
                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro)

                For locControle = 1 To VB6ArrayMethods.UBound6(locArrayRegistro10, 1)
                    locAchouRegistro = True

                    glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND cdChave LIKE """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & "*"""
                    glbSQL = glbSQL & " AND tpRegistro IN(13,14)"
                    ' The 13/14 rows follow the same modality and field-8 filter as the type-30
                    ' rows of this file, so a type-10 header is printed only where kept detail
                    ' rows exist.
                    If locArquivoSindica Then
                        glbSQL = glbSQL & " AND cdModalidade = 108"
                        glbSQL = glbSQL & " AND mid(cdRegistro," & Layout30(8).PosIni & "," & Layout30(8).Tamanho & ") IN(1,2,3,4,5,6,7) "
                    Else
                        glbSQL = glbSQL & " AND cdModalidade IN(8,108)"
                    End If
                    glbSQL = glbSQL & " ORDER BY tpRegistro"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    Do Until objRs.EOF
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            locAchouRegistro = False
                        End If

                        VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                        objRs.MoveNext()
                    Loop

                    objRs.Close()

                    ' Reads cdEmpresa straight from SEFIPMovimento, as the 7/107 group does, and
                    ' applies the same filter as the 13/14 query above.
                    glbSQL = "SELECT cdModalidade,cdMatricula,sqContrato,cdRegistro,cdChave,cdEmpresa FROM SEFIPMovimento"
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND tpRegistro IN(30)"
                    If locArquivoSindica Then
                        glbSQL = glbSQL & " AND cdModalidade = 108"
                        glbSQL = glbSQL & " AND mid(cdRegistro," & Layout30(8).PosIni & "," & Layout30(8).Tamanho & ") IN(1,2,3,4,5,6,7) "
                    Else
                        glbSQL = glbSQL & " AND cdModalidade IN(8,108)"
                    End If
                    glbSQL = glbSQL & " AND mid(cdChave,1,15) = """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & """"
                    glbSQL = glbSQL & " ORDER BY mid(cdRegistro,1,43), mid(cdRegistro,48,4), mid(cdRegistro,46,2), mid(cdRegistro,44,2), mid(cdRegistro,52,2)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    If locCarregaTelaProgresso = False Then
                        pnlProcesso.Caption = "Gravando SEFIP"
                        pnlProcesso.Refresh()
                        pnlProgresso.FloodPercent = 0
                        pnlProcesso.Refresh()
                        LocCdContador = 0
                        locPcProgresso = 0
                    End If

                    ' Computes the per-row progress step from the type-30 row count for this
                    ' type-10 record.
                    If objRs.RecordCount > 0 Then locPcProgresso = 100 / objRs.RecordCount

                    If objRs.EOF = False Then
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            locAchouRegistro = False
                        End If
                    End If

                    ' Each type-30 row matching the current type-20 key is printed with its
                    ' type-32 rows. The field-8 filter was already applied in the SQL.
                    If locGeraTomador Then

                        For locControleEvento = 1 To VB6ArrayMethods.UBound6(locArrayRegistro20, 1)
                            objRs.MoveFirst()
                            locAchouTomador = True
                            Do Until objRs.EOF

                                If objRs.Fields("cdChave").Value = Mid(locArrayRegistro20(locControleEvento), Layout20(2).PosIni, Layout20(2).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(3).PosIni, Layout20(3).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(4).PosIni, Layout20(4).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(5).PosIni, Layout20(5).Tamanho) Then
                                    If locAchouTomador = True Then
                                        VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro20(locControleEvento))
                                        If VB6ArrayMethods.UBound6(locArrayRegistro21, 1) >= locControleEvento Then
                                            If Trim(locArrayRegistro21(locControleEvento)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro21(locControleEvento))
                                        End If
                                        locAchouTomador = False
                                    End If

                                    VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                    glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                    glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                    glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                    glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                    glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                    glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                    glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                    Do Until glbSnapShot.EOF
                                        VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                        glbSnapShot.MoveNext()
                                    Loop

                                    glbSnapShot.Close()
                                End If

                                LocCdContador = LocCdContador + 1

                                If locCarregaTelaProgresso = False Then pnlProgresso.FloodPercent = LocCdContador * locPcProgresso

                                VB6Methods.DoEvents6()

                                objRs.MoveNext()
                            Loop
                        Next

                    Else    ' locGeraTomador = False
                        ' Without type-20 grouping, every selected type-30 row is printed with its
                        ' type-32 rows.
                        Do Until objRs.EOF

                            VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                            glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                            glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                            glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                            glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                            glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                            glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                            glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                            glbSQL = glbSQL & " AND tpRegistro IN(32)"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                            Do Until glbSnapShot.EOF
                                VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                glbSnapShot.MoveNext()
                            Loop

                            glbSnapShot.Close()

                            LocCdContador = LocCdContador + 1

                            If locCarregaTelaProgresso = False Then pnlProgresso.FloodPercent = LocCdContador * locPcProgresso

                            VB6Methods.DoEvents6()

                            objRs.MoveNext()
                        Loop

                    End If
                    objRs.Close()

                Next
                ' Ends sefip8 with the cached trailer and closes it.
                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro90)
                VB6FileMethods.FileClose6(nrArquivo)

            ElseIf objRsModalidade.Fields("cdModalidade").Value = 9 Or objRsModalidade.Fields("cdModalidade").Value = 109 Then

                ' The header's field 18 depends on the code typed in MskCdRecolhimento. Val of the
                ' text equal to 327 blanks the field; any other value, including an empty box,
                ' which Val reads as 0, sets it to 9.
                If Val(MskCdRecolhimento.Text) = 327 Then
                    Mid(locRegistro, Layout00(18).PosIni, Layout00(18).Tamanho) = " "
                Else
                    ' The number 9 is converted to the text "9" before the Mid assignment writes
                    ' it into the field.
                    Mid(locRegistro, Layout00(18).PosIni, Layout00(18).Tamanho) = 9
                End If

                ' Opens the sefip9 file. Unlike the 1/101 and 8/108 groups, it writes every 9/109
                ' row without any field-8 split.
                nrArquivo = AbreArquivo(PnmDir & "\Sefip9")

                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro)

                For locControle = 1 To VB6ArrayMethods.UBound6(locArrayRegistro10, 1)
                    locAchouRegistro = True

                    glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND cdChave LIKE """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & "*"""
                    glbSQL = glbSQL & " AND tpRegistro IN(13,14)"
                    ' Only modalities 9 and 109 are taken, so 13/14 rows of other codes never
                    ' reach this file.
                    glbSQL = glbSQL & " AND cdModalidade IN(9,109)"
                    glbSQL = glbSQL & " ORDER BY tpRegistro"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    Do Until objRs.EOF
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            locAchouRegistro = False
                        End If

                        VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                        objRs.MoveNext()
                    Loop

                    objRs.Close()

                    ' Joins the company table for cdEmpresa, as the 0/100 and 1/101 groups do.
                    glbSQL = "SELECT cdModalidade,cdMatricula,sqContrato,cdRegistro,cdChave,SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa as cdEmpresa FROM SEFIPMovimento "
                    glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                    glbSQL = glbSQL & " AND tpRegistro IN(30)"
                    glbSQL = glbSQL & " AND cdModalidade IN(9,109)"
                    glbSQL = glbSQL & " AND mid(cdChave,1,15) = """ & Mid(locArrayRegistro10(locControle), Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(locArrayRegistro10(locControle), Layout10(3).PosIni, Layout10(3).Tamanho) & """"
                    glbSQL = glbSQL & " ORDER BY mid(cdRegistro,1,43), mid(cdRegistro,48,4), mid(cdRegistro,46,2), mid(cdRegistro,44,2), mid(cdRegistro,52,2)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then Exit Sub

                    If locCarregaTelaProgresso = False Then
                        pnlProcesso.Caption = "Gravando SEFIP"
                        pnlProcesso.Refresh()
                        pnlProgresso.FloodPercent = 0
                        pnlProcesso.Refresh()
                        LocCdContador = 0
                        locPcProgresso = 0
                    End If

                    ' Sets the per-row progress step for this type-10 record, as in the other
                    ' groups.
                    If objRs.RecordCount > 0 Then locPcProgresso = 100 / objRs.RecordCount

                    If objRs.EOF = False Then
                        If locAchouRegistro = True Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro10(locControle))
                            If Trim(locArrayRegistro12(locControle)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro12(locControle))
                            locAchouRegistro = False
                        End If
                    End If

                    ' Groups type-30 rows under matching type-20 lines when locGeraTomador is
                    ' True. Unmatched rows are not printed.
                    If locGeraTomador Then

                        For locControleEvento = 1 To VB6ArrayMethods.UBound6(locArrayRegistro20, 1)
                            objRs.MoveFirst()
                            locAchouTomador = True
                            Do Until objRs.EOF

                                If objRs.Fields("cdChave").Value = Mid(locArrayRegistro20(locControleEvento), Layout20(2).PosIni, Layout20(2).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(3).PosIni, Layout20(3).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(4).PosIni, Layout20(4).Tamanho) & Mid(locArrayRegistro20(locControleEvento), Layout20(5).PosIni, Layout20(5).Tamanho) Then
                                    If locAchouTomador = True Then
                                        VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro20(locControleEvento))
                                        If VB6ArrayMethods.UBound6(locArrayRegistro21, 1) >= locControleEvento Then
                                            If Trim(locArrayRegistro21(locControleEvento)) <> "" Then VB6FileMethods.FilePrintLine6(nrArquivo, locArrayRegistro21(locControleEvento))
                                        End If
                                        locAchouTomador = False
                                    End If

                                    VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                                    glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                                    glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                    glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                                    glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                                    glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                                    glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                                    glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                                    glbSQL = glbSQL & " AND tpRegistro IN(32)"

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                                    Do Until glbSnapShot.EOF
                                        VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                        glbSnapShot.MoveNext()
                                    Loop

                                    glbSnapShot.Close()
                                End If

                                LocCdContador = LocCdContador + 1

                                If locCarregaTelaProgresso = False Then pnlProgresso.FloodPercent = LocCdContador * locPcProgresso

                                VB6Methods.DoEvents6()

                                objRs.MoveNext()
                            Loop
                        Next

                    Else    ' locGeraTomador = False

                        ' Without type-20 grouping, every 9/109 type-30 row is printed with its
                        ' type-32 rows, and the bar is capped at 100.
                        Do Until objRs.EOF

                            VB6FileMethods.FilePrintLine6(nrArquivo, objRs.Fields("cdRegistro").Value)

                            glbSQL = "SELECT cdRegistro FROM SEFIPMovimento "
                            glbSQL = glbSQL & " INNER JOIN SEFIP_HISTORICO_COMPETENCIA_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = SEFIPMovimento.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                            glbSQL = glbSQL & " WHERE SEFIPMovimento.fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                            glbSQL = glbSQL & " AND cdMatricula = " & objRs.Fields("cdMatricula").Value
                            glbSQL = glbSQL & " AND sqContrato = " & objRs.Fields("Sqcontrato").Value
                            glbSQL = glbSQL & " AND cdModalidade = " & objRs.Fields("cdModalidade").Value
                            glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.cd_Empresa = " & objRs.Fields("cdEmpresa").Value
                            glbSQL = glbSQL & " AND tpRegistro IN(32)"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                            Do Until glbSnapShot.EOF
                                VB6FileMethods.FilePrintLine6(nrArquivo, glbSnapShot.Fields("cdRegistro").Value)

                                glbSnapShot.MoveNext()
                            Loop

                            glbSnapShot.Close()

                            LocCdContador = LocCdContador + 1

                            If locCarregaTelaProgresso = False Then pnlProgresso.FloodPercent = If(LocCdContador * locPcProgresso > 100, 100, LocCdContador * locPcProgresso)

                            VB6Methods.DoEvents6()

                            objRs.MoveNext()
                        Loop

                    End If
                    objRs.Close()
                Next
                ' Ends sefip9 with the cached trailer and closes it.
                VB6FileMethods.FilePrintLine6(nrArquivo, locRegistro90)
                VB6FileMethods.FileClose6(nrArquivo)

            End If

' Target of the skip jumps from the 1/101 and 8/108 groups. Reaching it moves on to the next
' modality without writing a file.
ContinuaProximo:

            VB6Methods.DoEvents6()
            ' Moves to the next distinct modality code in ascending order.
            objRsModalidade.MoveNext()
        Loop
        objRsModalidade.Close()

        ' Exit Sub keeps the normal path from falling into the error handler below.
        Exit Sub

VerificaErro:
        ' Shows the error translated by supRetornaErroTraduzido as a critical message with only an
        ' OK button.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        ' Resume runs the statement that raised the error again, so execution continues from that
        ' same point after the message is dismissed.
        Resume

    End Sub


End Class
