' Writes pipe-delimited records to file number 1, each built in the shared field glfLinhaBordero
' and printed at once, so building a new line overwrites the previous one. MontaIdentificadorDTPSE
' writes one DTPSE line per dependent of the current snpDirf row whose summed amount is nonzero.
' MontaIdentificadorINF writes an INF line from snpEmpresa, and MontaIdentificadorFIMDirf writes a
' closing FIMDirf line. File 1 must already be open and snpDirf, snpOperadora and snpEmpresa must
' be on their current rows before these are called.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

    Private Sub MontaIdentificadorDTPSE()
        Dim lspSQL As String
        Dim lsnpPessoa As VBLibrary.DAORecordset
        Dim lsnpFunc As VBLibrary.DAORecordset
        Dim lblnMatric As Boolean
        lblnMatric = False

        lspSQL = "Select distinct pessoa.nmPessoa , pessoa.dtNascimento , Pessoa.nrCPF , planobeneficiariodep.nrDependente "
        lspSQL = lspSQL & " From planobeneficiariodep, Pessoa"
        lspSQL = lspSQL & " Where planobeneficiariodep.cdOperadora = " & Val(snpOperadora("cdOperadora").Value)
        lspSQL = lspSQL & " AND planobeneficiariodep.cdMatricula = " & snpDirf("cdMatricula").Value
        lspSQL = lspSQL & " AND planobeneficiariodep.sqContrato = " & Val(snpDirf("sqContrato").Value)
        lspSQL = lspSQL & " and pessoa.cdpessoa  =  planobeneficiariodep.cdpessoadep "
        lspSQL = lspSQL & " AND planobeneficiariodep.nrDependente <> 0"
        lspSQL = lspSQL & " ORDER BY  Pessoa.nrCPF , pessoa.dtNascimento "

        ' Dependents of the current matriculation and contract under this operator; nrDependente
        ' <> 0 leaves out number zero, and ordering is by CPF then birth date.
        If Not supCreateRecordset(lspSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, lsnpPessoa) Then Exit Sub
        ' When the current matriculation has no dependents, other matriculations of the same
        ' cdPessoa are tried in turn, and the first with dependents is used. lblnMatric records
        ' that choice for the amount query below.
        If lsnpPessoa.EOF Then
            lspSQL = "Select CDMATRICULA, SQCONTRATO "
            lspSQL = lspSQL & " From funcionario "
            lspSQL = lspSQL & " Where cdPessoa = " & Val(snpDirf("cdPessoa").Value)
            lspSQL = lspSQL & " AND cdMatricula <> " & snpDirf("cdMatricula").Value
            If Not supCreateRecordset(lspSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, lsnpFunc) Then Exit Sub
            ' With no other matriculation, nothing is written.
            If lsnpFunc.EOF Then Exit Sub
            While Not lsnpFunc.EOF
                lspSQL = "Select distinct pessoa.nmPessoa , pessoa.dtNascimento , Pessoa.nrCPF , planobeneficiariodep.nrDependente "
                lspSQL = lspSQL & " From planobeneficiariodep, Pessoa"
                lspSQL = lspSQL & " Where planobeneficiariodep.cdOperadora = " & Val(snpOperadora("cdOperadora").Value)
                lspSQL = lspSQL & " AND planobeneficiariodep.cdMatricula = " & lsnpFunc("cdMatricula").Value
                lspSQL = lspSQL & " AND planobeneficiariodep.sqContrato = " & Val(lsnpFunc("sqContrato").Value)
                lspSQL = lspSQL & " and pessoa.cdpessoa = planobeneficiariodep.cdpessoadep "
                lspSQL = lspSQL & " AND planobeneficiariodep.nrDependente <> 0"
                lspSQL = lspSQL & " ORDER BY  Pessoa.nrCPF , pessoa.dtNascimento "
                ' lsnpPessoa is replaced on each pass; if no matriculation has dependents, it ends
                ' at EOF and the main loop below does not run.
                If Not supCreateRecordset(lspSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, lsnpPessoa) Then Exit Sub
                If Not lsnpPessoa.EOF Then
                    lblnMatric = True
                    ' Leaving here keeps lsnpFunc on the matching row, which the amount query
                    ' reads when lblnMatric is True.
                    Exit While
                Else
                    lsnpFunc.MoveNext()
                End If
            End While
        End If
        While Not lsnpPessoa.EOF
            lspSQL = "SELECT SUM(vlFuncionario + vlINSS + vlDespesa + vlInscricao) as vlValor, nrdependente, cdGrauParentesco  FROM FichaFinanceiraPlanoSaudeBenef"
            If lblnMatric Then
                lspSQL = lspSQL & " WHERE cdMatricula = " & lsnpFunc("cdMatricula").Value
                lspSQL = lspSQL & " AND  sqContrato = " & lsnpFunc("sqContrato").Value
            Else
                lspSQL = lspSQL & " WHERE cdMatricula = " & snpDirf("cdMatricula").Value
                lspSQL = lspSQL & " AND  sqContrato = " & snpDirf("sqContrato").Value
            End If
            lspSQL = lspSQL & " AND cdOperadora = " & snpOperadora("cdOperadora").Value
            ' The regime picks the month window. "C" runs from 1 December of the year before
            ' glfAnoBase to 1 November of glfAnoBase; "M" runs from 1 January to 1 December of
            ' glfAnoBase. Any other value adds no date filter, so all months are summed.
            glfTipoRegime = BuscaDescricao("Empresa", CStr(snpDirf("cdEmpresa").Value), "cdEmpresa", "tpRegimeIR", "")
            If glfTipoRegime = "C" Then
                lspSQL = lspSQL & " AND dtMesAno BETWEEN #" & VB6Methods.Format6("01/12/" & glfAnoBase - 1, "MM/DD/YYYY", 0, 0) & "# AND "
                lspSQL = lspSQL & " #" & VB6Methods.Format6("01/11/" & glfAnoBase, "MM/DD/YYYY", 0, 0) & "#  "
            ElseIf glfTipoRegime = "M" Then
                lspSQL = lspSQL & " AND dtMesAno BETWEEN #" & VB6Methods.Format6("01/01/" & glfAnoBase, "MM/DD/YYYY", 0, 0) & "# AND "
                lspSQL = lspSQL & " #" & VB6Methods.Format6("01/12/" & glfAnoBase, "MM/DD/YYYY", 0, 0) & "#  "
            End If
            ' Restricting to one dependent number and grouping gives one row per cdGrauParentesco;
            ' only the first row is read below.
            lspSQL = lspSQL & " AND nrDependente = " & Val(lsnpPessoa("nrDependente").Value)
            lspSQL = lspSQL & " group by nrDependente, cdGrauParentesco "

            ' This call passes no recordset argument, and its result is read from glbSnapShot. On
            ' failure the pointer is reset and the remaining dependents are skipped.
            If Not supCreateRecordset(lspSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                ' A zero sum writes no line for this dependent.
                If Not glbSnapShot("vlValor").Value = 0 Then
                    glfLinhaBordero = "DTPSE"
                    glfLinhaBordero = glfLinhaBordero & "|"
                    ' DateDiff with "yyyy" counts only year boundaries between the birth date and
                    ' 31 December of the year in mskdtAnoBase, so anyone born in the year 18 years
                    ' earlier counts as 18 whatever the day. From 18 up, the CPF is always written
                    ' padded to 11 digits; below 18, it is written only if greater than zero,
                    ' otherwise the field is empty.
                    If VB6VariantMethods.DateDiff6("yyyy", VB6Methods.Format6(lsnpPessoa("DtNascimento").Value, "DD/mm/yyyy", 0, 0), VB6Methods.Format6("31/12/" & Val(mskdtAnoBase.Text), "DD/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 18 Then
                        glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(lsnpPessoa("nrCPF").Value, "00000000000", 0, 0)
                    ElseIf lsnpPessoa("nrCPF").Value > 0 Then
                        glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(lsnpPessoa("nrCPF").Value, "00000000000", 0, 0)
                    End If
                    glfLinhaBordero = glfLinhaBordero & "|"
                    glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(lsnpPessoa("DtNascimento").Value, "YYYYMMDD", 0, 0)
                    glfLinhaBordero = glfLinhaBordero & "|"
                    glbItemSelect = CStr(lsnpPessoa("NmPessoa").Value)
                    glbItemSelect = CStr(funTiraAcentuacao(glbItemSelect))
                    glbItemSelect = Trim(LimpaDados(glbItemSelect, 1))
                    ' The cleaned name is read back from glbItemSelect. Each call passes the dot
                    ' or one digit with a space, acting on that shared field before the
                    ' 60-character cut.
                    TrocaCaracteres(".", " ")
                    TrocaCaracteres("1", " ")
                    TrocaCaracteres("2", " ")
                    TrocaCaracteres("3", " ")
                    TrocaCaracteres("4", " ")
                    TrocaCaracteres("5", " ")
                    TrocaCaracteres("6", " ")
                    TrocaCaracteres("7", " ")
                    TrocaCaracteres("8", " ")
                    TrocaCaracteres("9", " ")
                    TrocaCaracteres("0", " ")
                    glfLinhaBordero = glfLinhaBordero & Microsoft.VisualBasic.Left(Trim(glbItemSelect), 60)
                    glfLinhaBordero = glfLinhaBordero & "|"
                    ' Maps the relationship code to the output code: 11 gives 03, 21 or 22 give
                    ' 04, 31 gives 08, and any other value gives 10.
                    Select Case glbSnapShot("cdGrauParentesco").Value
                        Case 11
                            glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(3, "00", 0, 0)
                        Case 21, 22
                            glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(4, "00", 0, 0)
                        Case 31
                            glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(8, "00", 0, 0)
                        Case Else
                            glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(10, "00", 0, 0)
                    End Select
                    glfLinhaBordero = glfLinhaBordero & "|"
                    ' The amount is written in cents with at least three digits, for example
                    ' 123.45 gives 12345 and 0.05 gives 005. CLng rounds any fraction of a cent.
                    glfLinhaBordero = glfLinhaBordero & CLng(glbSnapShot("vlValor").Value * 100).ToString("000")
                    glfLinhaBordero = glfLinhaBordero & "|"
                    VB6FileMethods.FilePrintLine6(1, glfLinhaBordero)
                End If
            End If
            ' Advances to the next dependent even when no line was written, so each dependent is
            ' checked once.
            lsnpPessoa.MoveNext()
        End While
    End Sub
    ''' <summary>
    ''' One INF line: nrCNJP zero-padded to 14 digits and the trimmed company name cut to 150
    ''' characters.
    ''' </summary>
    Private Sub MontaIdentificadorINF()
        glfLinhaBordero = "INF"
        glfLinhaBordero = glfLinhaBordero & "|"
        glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(snpEmpresa("nrCNJP").Value, "00000000000000", 0, 0)
        glfLinhaBordero = glfLinhaBordero & "|"
        glfLinhaBordero = glfLinhaBordero & Microsoft.VisualBasic.Left(Trim(CStr(snpEmpresa("nmEmpresa").Value)), 150)
        glfLinhaBordero = glfLinhaBordero & "|"
        VB6FileMethods.FilePrintLine6(1, glfLinhaBordero)
    End Sub
    ''' <summary>
    ''' A closing line with the FIMDirf tag and a trailing pipe, meant to be written after the other
    ''' records.
    ''' </summary>
    Private Sub MontaIdentificadorFIMDirf()
        glfLinhaBordero = "FIMDirf"
        glfLinhaBordero = glfLinhaBordero & "|"
        VB6FileMethods.FilePrintLine6(1, glfLinhaBordero)
    End Sub
End Class
