' Reconciles the RAIS table with the branch (cdFilial) changes that each employee had during the
' base year. ArrumaSituacaoCetilEtapa15 makes four passes over shared class fields and the company
' database. First it records in glfMatriculas every employee, month and branch from
' glfDadosTransferidos that has no RAIS row. Second it creates those rows by copying the
' employee's existing RAIS row under the matching CGC, and dates a dismissal on the old row. Third
' it rewrites admission and dismissal dates for each run of months spent in one branch, and fourth
' it clips leave periods and 13th-salary months to each row's own stay.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeracaoRais
    Inherits SUControlador

#Region " Métodos privados herdados da classe clrProcessaFerias "

    ''' <summary>
    ''' Takes no arguments and returns nothing: it reads glfDadosTransferidos, glfAnoBase,
    ''' glfTabelaWorkTranf and the cboCGC/cboFilial lists, and writes its results straight into
    ''' RAIS. It also reuses the class fields glfContador, glfMes and glfApontador as loop counters,
    ''' so a caller cannot rely on their values after this call returns.
    ''' </summary>
    Private Sub ArrumaSituacaoCetilEtapa15()
        ' Holds the branch-specific lookup in the second pass; it is EOF when the employee still
        ' has no row for the wanted branch.
        Dim snpWkExisteRais As DAORecordset
        ' Holds the lookup for a row already filed under the target CGC with prefix 0; when that
        ' lookup finds a row, no copy is inserted.
        Dim snpWkExisteRaisCadastradoOnDiferenteCGC As DAORecordset
        Dim slSQL As String
        Dim slDtAdmissao As String
        Dim ilcdFilialAux As Short

        ' Flag for the third pass: 1 once a later change of admission date in campo13 has supplied
        ' the dismissal date, 0 when the rescission lookup must be used instead.
        Dim ilcdDesligRais As Short
        ' Flag for the first pass: 1 when the employee/month/branch key is already in
        ' glfMatriculas, so it is not appended twice.
        Dim ilContRais As Short
        ' Index into glfMatriculas, reused by the second and third passes; entries start at 1.
        Dim ilBuscaRais As Double
        ' Clipped leave dates kept as strings; an empty string means the period is dropped and
        ' written back as motive 0 with Null dates.
        Dim ilDtInicioAfast1 As String
        Dim ilDtFimAfast1 As String
        Dim ilDtInicioAfast2 As String
        Dim ilDtFimAfast2 As String
        Dim ilDtInicioAfast3 As String
        Dim ilDtFimAfast3 As String
        ' Previous employee number and contract seen in the third pass, used to handle each
        ' employee only once while walking glfMatriculas.
        Dim ilcdMatriculaAnterior As Double
        Dim ilsqContratoAnterior As Short

        ' The status text is stored in glfAviso either way, but it is shown on pnlProcesso only
        ' when supAmbienteDesktop is true.
        glfAviso = "Aguarde... Verificando Arquivo."
        If supAmbienteDesktop() Then
            pnlProcesso.Caption = glfAviso
            pnlProcesso.Refresh()
        End If

        glfCdContador = 0
        ' Carrega Matriz Filial CGC 
        Call CarregaCGCFilial()

        ' Bounds of the base year as dd/mm/yyyy strings, for a base year Y: 01/01/Y and 31/12/Y.
        ' glfDtFim is the default end of an open leave period, and glfDtInicio supplies the year
        ' compared with rescission dates and transfer dates.
        glfDtInicio = VB6Methods.Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
        glfDtFim = VB6Methods.Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)

        glfcdFilialFaltante = 0
        ' Only slot 0 exists after this line, and it is never filled: entries start at index 1. So
        ' an upper bound of 0 later means that no missing RAIS row was found and the other passes
        ' are skipped.
        ReDim glfMatriculas(0)

        ' First pass: for each transferred employee and each month, it checks whether RAIS already
        ' has a row for the branch the employee was in that month.
        For glfContador = 1 To VB6ArrayMethods.UBound6(glfDadosTransferidos, 1)
            For glfMes = 1 To 12
                slSQL = "SELECT * FROM RAIS "
                slSQL = slSQL & " WHERE nrmatricula = " & glfDadosTransferidos(glfContador).campo1
                slSQL = slSQL & "   AND sqContrato = " & glfDadosTransferidos(glfContador).campo2
                ' campo11 holds twelve 3-character branch codes, one per month, so month m starts
                ' at position m*3-2. For example, January reads characters 1-3, April reads 10-12
                ' and December reads 34-36. Val turns a slice such as "002" into 2.
                slSQL = slSQL & "   AND cdFilial = " & Val((Mid(glfDadosTransferidos(glfContador).campo11, glfMes * 3 - 2, 3)))

                If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpWk) Then
                End If

                ' EOF means that no RAIS row exists for this employee, contract and month's
                ' branch, so the key is a candidate for insertion.
                If snpWk.EOF Then
                    ilContRais = 0
                    ' The duplicate key is employee number (campo1), month (campo4) and branch
                    ' (campo2). The flag is reset on each pass but the loop exits on the first
                    ' match, so a match leaves it at 1.
                    For ilBuscaRais = 1 To VB6ArrayMethods.UBound6(glfMatriculas, 1)
                        ilContRais = 0
                        If (glfMatriculas(ilBuscaRais).campo1 = glfDadosTransferidos(glfContador).campo1 _
                         AndAlso glfMatriculas(ilBuscaRais).campo4 = glfMes _
                         AndAlso glfMatriculas(ilBuscaRais).campo2 = Val((Mid(glfDadosTransferidos(glfContador).campo11, glfMes * 3 - 2, 3)))) Then
                            ilContRais = 1
                            Exit For
                        End If
                    Next

                    If ilContRais = 0 Then
                        ' Appends a new entry: campo1 employee number, campo5 contract, campo2
                        ' missing branch, campo3 index of the source record in
                        ' glfDadosTransferidos, campo4 month. Because entries are added while one
                        ' record is walked month by month, all entries of one employee end up next
                        ' to each other.
                        ReDim Preserve glfMatriculas(VB6ArrayMethods.UBound6(glfMatriculas, 1) + 1)
                        glfMatriculas(VB6ArrayMethods.UBound6(glfMatriculas, 1)).campo1 = glfDadosTransferidos(glfContador).campo1
                        glfMatriculas(VB6ArrayMethods.UBound6(glfMatriculas, 1)).campo5 = glfDadosTransferidos(glfContador).campo2
                        glfMatriculas(VB6ArrayMethods.UBound6(glfMatriculas, 1)).campo2 = Val((Mid(glfDadosTransferidos(glfContador).campo11, glfMes * 3 - 2, 3)))
                        glfMatriculas(VB6ArrayMethods.UBound6(glfMatriculas, 1)).campo3 = glfContador
                        glfMatriculas(VB6ArrayMethods.UBound6(glfMatriculas, 1)).campo4 = glfMes
                    End If
                End If
            Next
        Next

        '******************************************************************************************************************
        ' Verificando só matriculas com duas ou mais filial
        '******************************************************************************************************************

        If VB6ArrayMethods.UBound6(glfMatriculas, 1) <> 0 Then
            ' Second pass: for each missing employee/branch it copies one existing RAIS row of
            ' that employee as the new branch's row.
            For ilBuscaRais = 1 To VB6ArrayMethods.UBound6(glfMatriculas, 1)
                slSQL = "SELECT * FROM RAIS "
                slSQL = slSQL & " WHERE nrmatricula = " & glfMatriculas(ilBuscaRais).campo1
                slSQL = slSQL & "   AND sqContrato = " & glfMatriculas(ilBuscaRais).campo5

                If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpWk) Then
                End If

                ' Any existing row for the employee and contract, whatever its branch, serves as
                ' the template (snpWk) for the copy. Without one nothing can be copied and the
                ' entry is skipped.
                If Not snpWk.EOF Then
                    'Tem Rais, mas verificar em qual empresa
                    'Para isto buscar matricula , contrato e filial na empresa atual
                    slSQL = "SELECT * FROM RAIS "
                    slSQL = slSQL & " WHERE nrmatricula = " & glfMatriculas(ilBuscaRais).campo1
                    slSQL = slSQL & "   AND sqContrato = " & glfMatriculas(ilBuscaRais).campo5
                    slSQL = slSQL & "   AND cdFilial = " & glfMatriculas(ilBuscaRais).campo2

                    If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpWkExisteRais) Then
                    End If

                    ' This repeats the first pass's check because an earlier entry in this same
                    ' loop may already have inserted the branch. For example, an employee missing
                    ' branch 2 in both April and May has two entries, and only the first one
                    ' inserts.
                    If snpWkExisteRais.EOF Then
                        snpWkExisteRais.Close()
                        ' glfContador is reused here as a list index. cboCGC and cboFilial are
                        ' moved to the same index together, so the CGC text at that index belongs
                        ' to the branch text at the same index.
                        For glfContador = 0 To cboCGC.ListCount - 1
                            cboCGC.ListIndex = glfContador
                            cboFilial.ListIndex = glfContador
                            ' Only the list position whose branch text equals the missing branch
                            ' number is used to build the copy.
                            If cboFilial.Text = glfMatriculas(ilBuscaRais).campo2 Then
                                slSQL = "SELECT * FROM RAIS "
                                slSQL = slSQL & " WHERE nrmatricula = " & snpWk("NrMatricula").Value
                                slSQL = slSQL & "   AND sqContrato = " & snpWk("sqContrato").Value
                                ' Looks for a row of this employee and contract already filed
                                ' under the target CGC with prefix 0.
                                slSQL = slSQL & "   AND nrCGC = " & cboCGC.Text
                                slSQL = slSQL & "   AND NrPrefixo = 0"

                                If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpWkExisteRaisCadastradoOnDiferenteCGC) Then
                                End If
                                ' When such a row exists the scan of the lists stops without
                                ' inserting anything or touching the old row.
                                If Not snpWkExisteRaisCadastradoOnDiferenteCGC.EOF Then
                                    Exit For
                                End If

                                'insere
                                slSQL = "INSERT INTO RAIS " & vbCrLf
                                ' The 44 columns listed here are filled by the values appended
                                ' below in exactly the same order, one for one. Adding or removing
                                ' a column means adding or removing its value at the same
                                ' position.
                                slSQL = slSQL & "                                           (" & vbCrLf
                                slSQL = slSQL & "                                              NrCGC, " & vbCrLf
                                slSQL = slSQL & "                                              NrPrefixo, " & vbCrLf
                                slSQL = slSQL & "                                              NrMatricula, " & vbCrLf
                                slSQL = slSQL & "                                              SqContrato, " & vbCrLf
                                slSQL = slSQL & "                                              NrPISPASEP, " & vbCrLf
                                slSQL = slSQL & "                                              nmEmpregado, " & vbCrLf
                                slSQL = slSQL & "                                              DtNascimento, " & vbCrLf
                                slSQL = slSQL & "                                              CdNacionalidade, " & vbCrLf
                                slSQL = slSQL & "                                              DtAnoChegada, " & vbCrLf
                                slSQL = slSQL & "                                              CdInstrucao, " & vbCrLf
                                slSQL = slSQL & "                                              NrCPF, " & vbCrLf
                                slSQL = slSQL & "                                              NrCarteiraTrabalho, " & vbCrLf
                                slSQL = slSQL & "                                              NrSerieCarteiraTrab, " & vbCrLf
                                slSQL = slSQL & "                                              DtAdmissao, " & vbCrLf
                                slSQL = slSQL & "                                              CdTipoAdmissao, " & vbCrLf
                                slSQL = slSQL & "                                              CdTipoSalario, " & vbCrLf
                                slSQL = slSQL & "                                              QtHorasSemana, " & vbCrLf
                                slSQL = slSQL & "                                              CdCBOGrupo, " & vbCrLf
                                slSQL = slSQL & "                                              cdCboCargo, " & vbCrLf
                                slSQL = slSQL & "                                              CdCBOGrupo94, " & vbCrLf
                                slSQL = slSQL & "                                              cdCboCargo94, " & vbCrLf
                                slSQL = slSQL & "                                              cdVinculo, " & vbCrLf
                                slSQL = slSQL & "                                              CdDesligamento, " & vbCrLf
                                slSQL = slSQL & "                                              DtDMDesligamento, " & vbCrLf
                                slSQL = slSQL & "                                              dtMesAdDecimo13Sal, " & vbCrLf
                                slSQL = slSQL & "                                              DtMesDecimo13Sal, " & vbCrLf
                                slSQL = slSQL & "                                              CdRacaCor, " & vbCrLf
                                slSQL = slSQL & "                                              CdDeficiente, " & vbCrLf
                                slSQL = slSQL & "                                              InAlvara, " & vbCrLf
                                slSQL = slSQL & "                                              cdmtAfast1, " & vbCrLf
                                slSQL = slSQL & "                                              dtInicioAfast1, " & vbCrLf
                                slSQL = slSQL & "                                              dtFimAfast1, " & vbCrLf
                                slSQL = slSQL & "                                              cdmtAfast2, " & vbCrLf
                                slSQL = slSQL & "                                              dtInicioAfast2, " & vbCrLf
                                slSQL = slSQL & "                                              dtFimAfast2, " & vbCrLf
                                slSQL = slSQL & "                                              cdmtAfast3, " & vbCrLf
                                slSQL = slSQL & "                                              dtInicioAfast3, " & vbCrLf
                                slSQL = slSQL & "                                              dtFimAfast3, " & vbCrLf
                                slSQL = slSQL & "                                              qtTotalAfast, " & vbCrLf
                                slSQL = slSQL & "                                              cdSindicato, " & vbCrLf
                                slSQL = slSQL & "                                              cdFilial, " & vbCrLf
                                slSQL = slSQL & "                                              cdEmpresa, " & vbCrLf
                                slSQL = slSQL & "                                              TpSexo," & vbCrLf
                                slSQL = slSQL & "                                              CategoriaTrabalhador" & vbCrLf
                                slSQL = slSQL & "                                          ) " & vbCrLf
                                slSQL = slSQL & "                                      VALUES " & vbCrLf
                                slSQL = slSQL & "                                          ("
                                ' Finds the transfer record for this employee whose campo12 equals
                                ' the missing branch. If none matches, the loop ends with
                                ' glfApontador = upper bound + 1, and the checks below then fall
                                ' back to the template row's own dates and branch.
                                For glfApontador = 1 To VB6ArrayMethods.UBound6(glfDadosTransferidos, 1)
                                    If snpWk("NrMatricula").Value = glfDadosTransferidos(glfApontador).campo1 AndAlso glfMatriculas(ilBuscaRais).campo2 = glfDadosTransferidos(glfApontador).campo12 Then
                                        Exit For
                                    End If
                                Next

                                ' The new row gets the CGC text from the list position found above
                                ' and a fixed prefix of 0, which is the same key the existence
                                ' check looked for.
                                slSQL = slSQL & cboCGC.Text & ", "
                                slSQL = slSQL & "0, "
                                slSQL = slSQL & snpWk("NrMatricula").Value & ", "
                                slSQL = slSQL & snpWk("sqContrato").Value & ", "
                                slSQL = slSQL & snpWk("NrPISPASEP").Value & ", "
                                ' Text values are enclosed in double quotes, with supDuplicaAspas
                                ' applied to the field first.
                                slSQL = slSQL & """" & supDuplicaAspas(snpWk("NmEmpregado").Value) & """, "

                                If IsNull(snpWk("DtNascimento").Value) Then
                                    slSQL = slSQL & "Null, "
                                Else
                                    ' Dates are written as #mm/dd/yyyy# literals, month first,
                                    ' even though the class fields hold dd/mm/yyyy strings.
                                    slSQL = slSQL & "#" & VB6Methods.Format6(snpWk("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                End If
                                slSQL = slSQL & snpWk("cdNacionalidade").Value & ", "
                                ' Only the year of dtAnoChegada is stored, and a Null date becomes
                                ' 0.
                                If IsNull(snpWk("dtAnoChegada").Value) Then
                                    slSQL = slSQL & "0, "
                                Else
                                    slSQL = slSQL & Year(snpWk("dtAnoChegada").Value) & ", "
                                End If
                                slSQL = slSQL & snpWk("CdInstrucao").Value & ", "
                                slSQL = slSQL & snpWk("nrCPF").Value & ", "
                                slSQL = slSQL & snpWk("NrCarteiraTrabalho").Value & ", "
                                ' Val drops the non-numeric part and the leading zeros, and at
                                ' most 5 characters are kept. For example, "00123" becomes 123 and
                                ' is written as '123'.
                                slSQL = slSQL & "'" & Mid(Trim(Val(snpWk("NrSerieCarteiraTrab").Value)), 1, 5) & "', "

                                ' The admission date of the new row is the matched transfer
                                ' record's campo5. When no record matched, the template row's own
                                ' admission date is used.
                                If glfApontador > VB6ArrayMethods.UBound6(glfDadosTransferidos, 1) Then
                                    slSQL = slSQL & "#" & VB6Methods.Format6(snpWk("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                Else
                                    slSQL = slSQL & "#" & VB6Methods.Format6(glfDadosTransferidos(glfApontador).campo5, "mm/dd/yyyy", 0, 0) & "#, "
                                End If

                                ' The admission type is always the code that CodigoCagedRais
                                ' returns for "4" with arguments 1, 1, whatever type the template
                                ' row had.
                                slSQL = slSQL & CodigoCagedRais("4", 1, 1) & ", "
                                slSQL = slSQL & """" & supDuplicaAspas(snpWk("CdTipoSalario").Value) & """, "
                                slSQL = slSQL & snpWk("QtHorasSemana").Value & ", "
                                slSQL = slSQL & snpWk("CdCBOGrupo").Value & ", "
                                slSQL = slSQL & snpWk("cdCboCargo").Value & ", "
                                ' The two CBO94 columns are written as 0 instead of being copied
                                ' from the template.
                                slSQL = slSQL & "0, "
                                slSQL = slSQL & "0, "
                                slSQL = slSQL & snpWk("cdVinculo").Value & ", "

                                ' A template with no dismissal date gives code 0 and a Null date.
                                ' Otherwise the template's dismissal code is copied, using the
                                ' code returned for "31" when the template's code is 0, together
                                ' with its date.
                                If IsNull(snpWk("DtDMDesligamento").Value) Then
                                    slSQL = slSQL & "0, "
                                    slSQL = slSQL & "Null, "
                                Else
                                    If Val(snpWk("cdDesligamento").Value) = 0 Then
                                        slSQL = slSQL & CodigoCagedRais("31", 2, 1) & ", "
                                    Else
                                        slSQL = slSQL & snpWk("cdDesligamento").Value & ", "
                                    End If
                                    slSQL = slSQL & "#" & VB6Methods.Format6(snpWk("DtDMDesligamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                End If

                                ' The 13th-salary months are copied unchanged here; the last pass
                                ' sets them to 0 for a row whose branch was not the one held in
                                ' that month.
                                slSQL = slSQL & snpWk("dtMesAdDecimo13Sal").Value & ", "
                                slSQL = slSQL & snpWk("DtMesDecimo13Sal").Value & ", "
                                slSQL = slSQL & """" & supDuplicaAspas(snpWk("CdRacaCor").Value) & """, "
                                slSQL = slSQL & """" & supDuplicaAspas(snpWk("CdDeficiente").Value) & """, "
                                slSQL = slSQL & """" & supDuplicaAspas(snpWk("InAlvara").Value) & """, "

                                ' The three leave periods are copied as they are. The last pass
                                ' clips them to each row's admission and dismissal dates.
                                slSQL = slSQL & snpWk("cdmtAfast1").Value & ", "

                                If VB6Methods.IsDate6(snpWk("dtInicioAfast1").Value) Then
                                    slSQL = slSQL & "#" & VB6Methods.Format6(snpWk("dtInicioAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                Else
                                    slSQL = slSQL & "Null, "
                                End If
                                If VB6Methods.IsDate6(snpWk("dtFimAfast1").Value) Then
                                    slSQL = slSQL & "#" & VB6Methods.Format6(snpWk("dtFimAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                Else
                                    slSQL = slSQL & "Null, "
                                End If

                                slSQL = slSQL & snpWk("cdmtAfast2").Value & ", "

                                If VB6Methods.IsDate6(snpWk("dtInicioAfast2").Value) Then
                                    slSQL = slSQL & "#" & VB6Methods.Format6(snpWk("dtInicioAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                Else
                                    slSQL = slSQL & "Null, "
                                End If
                                If VB6Methods.IsDate6(snpWk("dtFimAfast2").Value) Then
                                    slSQL = slSQL & "#" & VB6Methods.Format6(snpWk("dtFimAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                Else
                                    slSQL = slSQL & "Null, "
                                End If

                                slSQL = slSQL & snpWk("cdmtAfast3").Value & ", "

                                If VB6Methods.IsDate6(snpWk("dtInicioAfast3").Value) Then
                                    slSQL = slSQL & "#" & VB6Methods.Format6(snpWk("dtInicioAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                Else
                                    slSQL = slSQL & "Null, "
                                End If
                                If VB6Methods.IsDate6(snpWk("dtFimAfast3").Value) Then
                                    slSQL = slSQL & "#" & VB6Methods.Format6(snpWk("dtFimAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                Else
                                    slSQL = slSQL & "Null, "
                                End If

                                slSQL = slSQL & snpWk("qtTotalAfast").Value & ", "
                                slSQL = slSQL & snpWk("cdSindicato").Value & ", "
                                ' cdFilial is the missing branch taken from glfMatriculas, not the
                                ' template's branch, so the copy lands in the new branch.
                                slSQL = slSQL & glfMatriculas(ilBuscaRais).campo2 & ", "
                                slSQL = slSQL & snpWk("cdEmpresa").Value & ", "
                                slSQL = slSQL & """" & supDuplicaAspas(snpWk("tpSexo").Value) & ""","
                                slSQL = slSQL & snpWk("CategoriaTrabalhador").Value & ")"

                                If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpNaoRetorna, glbPlataforma) Then
                                End If

                                'Arruma demissao minimo por administracao
                                slSQL = "UPDATE RAIS SET cdDesligamento = "
                                ' Closes the employee's previous branch row. Its dismissal code is
                                ' passed through CodigoCagedRais(..., 2, 1), and a code of 0 is
                                ' replaced by the code for "31".
                                If Val(snpWk("cdDesligamento").Value) = 0 Then
                                    slSQL = slSQL & CodigoCagedRais("31", 2, 1)
                                Else
                                    slSQL = slSQL & CodigoCagedRais(snpWk("cdDesligamento").Value, 2, 1)
                                End If
                                slSQL = slSQL & " ,  dtDMDesligamento = "

                                ' The dismissal date is the day before the new admission: for
                                ' example, a campo5 of 15/03 gives 14/03. With no matched transfer
                                ' record, the template's admission date is used as it stands,
                                ' without Format6.
                                If glfApontador > VB6ArrayMethods.UBound6(glfDadosTransferidos, 1) Then
                                    slSQL = slSQL & "#" & snpWk("dtAdmissao").Value & "#"
                                Else
                                    slSQL = slSQL & "#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glfDadosTransferidos(glfApontador).campo5), "mm/dd/yyyy", 0, 0) & "#"
                                End If

                                slSQL = slSQL & " WHERE nrmatricula = " & snpWk("NrMatricula").Value
                                slSQL = slSQL & "   AND sqContrato = " & snpWk("sqContrato").Value

                                slSQL = slSQL & "   AND cdFilial = "
                                ' The row updated is the one in the transfer record's origin
                                ' branch (campo3), or the template's own branch when no record
                                ' matched.
                                If glfApontador > VB6ArrayMethods.UBound6(glfDadosTransferidos, 1) Then
                                    slSQL = slSQL & snpWk("cdFilial").Value
                                Else
                                    slSQL = slSQL & glfDadosTransferidos(glfApontador).campo3
                                End If


                                If Not supCreateRecordset(slSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpNaoRetorna, glbPlataforma) Then
                                    Exit For
                                End If
                                ' One list position is handled per missing entry: the loop is left
                                ' after the update whether or not the update succeeded.
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' snpWk is closed for every entry in this pass, whether or not a template row was
                ' found.
                snpWk.Close()
            Next

            ' Retira lixo anterior
            slSQL = "UPDATE Rais " & vbCrLf
            ' Rows with a Null inControle are set to 0 because the next pass selects with
            ' inControle <> 1, and a comparison with Null is not true in SQL. Without this step
            ' such rows would never be selected.
            slSQL = slSQL & "                     SET inControle = 0 WHERE inControle IS NULL"

            If Not supCreateRecordset(slSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpNaoRetorna, glbPlataforma) Then
            End If

            ' Third pass: for each employee in glfMatriculas, it walks the twelve monthly branches
            ' and fixes admission and dismissal dates on the RAIS row of each run of months.
            ilcdMatriculaAnterior = 0
            For ilBuscaRais = 1 To VB6ArrayMethods.UBound6(glfMatriculas, 1)

                ' Each employee is handled once, on its first entry. This works because the
                ' entries of one employee were appended next to each other in the first pass. The
                ' test against 0 makes the very first entry count.
                If ilcdMatriculaAnterior = 0 Or Not ilcdMatriculaAnterior = glfMatriculas(ilBuscaRais).campo1 Then

                    ilcdMatriculaAnterior = glfMatriculas(ilBuscaRais).campo1
                    ilsqContratoAnterior = glfMatriculas(ilBuscaRais).campo5

                    ' Finds the first transfer record with this employee number; the contract is
                    ' not compared here.
                    For glfApontador = 1 To VB6ArrayMethods.UBound6(glfDadosTransferidos, 1)
                        If ilcdMatriculaAnterior = glfDadosTransferidos(glfApontador).campo1 Then
                            Exit For
                        End If
                    Next


                    ilcdFilialAux = 0
                    ' A query runs only when the month's branch differs from the previous month's.
                    ' For example, with campo11 "001001002..." the pass queries branch 1 in
                    ' January, skips February, and queries branch 2 in March.
                    For glfContador = 1 To 12

                        If ilcdFilialAux = 0 Or Not ilcdFilialAux = Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfContador * 3 - 2), 3)) Then

                            ilcdFilialAux = Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfContador * 3 - 2), 3))

                            slSQL = "SELECT * FROM RAIS "
                            slSQL = slSQL & " WHERE nrmatricula = " & ilcdMatriculaAnterior
                            slSQL = slSQL & "   AND sqContrato = " & ilsqContratoAnterior
                            slSQL = slSQL & "   AND cdfilial = " & ilcdFilialAux
                            ' inControle <> 1 skips rows already fixed, so when an employee goes
                            ' back to an earlier branch (1, then 2, then 1 again) the first row
                            ' for branch 1 is not overwritten.
                            slSQL = slSQL & "   AND inControle <> 1"

                            If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpWk) Then
                            End If
                            If Not snpWk.EOF Then
                                ' January's branch: the row is changed only when the transfer
                                ' record's campo9 date is earlier than the row's admission date.
                                If glfContador = 1 Then
                                    If VB6Methods.CDate6(glfDadosTransferidos(glfApontador).campo9) < VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                        slSQL = "UPDATE RAIS SET "
                                        slSQL = slSQL & " dtadmissao = #" & VB6Methods.Format6(glfDadosTransferidos(glfApontador).campo9, "mm/dd/yyyy", 0, 0) & "#"
                                        ' glbItemSelect is a shared field here: it receives the
                                        ' employee's cdAdmissao value, which is then mapped by
                                        ' CodigoCagedRais to the RAIS admission type.
                                        glbItemSelect = BuscaInformacaoFuncionario(snpWk!NrMatricula.Value, snpWk!sqContrato.Value, "cdAdmissao")
                                        slSQL = slSQL & ", CdTipoAdmissao = " & CodigoCagedRais(Val(glbItemSelect), 1, 1)
                                        ' Dismissal falls on the day before the transfer date in
                                        ' campo5, with the code returned for "31".
                                        slSQL = slSQL & ", DtDMDesligamento = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glfDadosTransferidos(glfApontador).campo5), "mm/dd/yyyy", 0, 0) & "#"
                                        slSQL = slSQL & ", CdDesligamento = " & CodigoCagedRais("31", 2, 1)
                                        slSQL = slSQL & ", inControle = 1"
                                        slSQL = slSQL & " WHERE nrmatricula = " & ilcdMatriculaAnterior
                                        slSQL = slSQL & "   AND sqContrato = " & ilsqContratoAnterior
                                        slSQL = slSQL & "   AND cdFilial = " & ilcdFilialAux

                                        If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpNaoRetorna, glbPlataforma) Then
                                        End If
                                    End If
                                Else
                                    ' A branch entered after January gets the admission date
                                    ' stored for that month in campo13. campo13 holds twelve
                                    ' 10-character dates, so month m starts at m*10-9: April reads
                                    ' characters 31-40.
                                    slSQL = "UPDATE RAIS SET "
                                    slSQL = slSQL & " dtadmissao = #" & VB6Methods.Format6(Mid(glfDadosTransferidos(glfApontador).campo13, (glfContador * 10 - 9), 10), "mm/dd/yyyy", 0, 0) & "#"
                                    slSQL = slSQL & ", CdTipoAdmissao = " & CodigoCagedRais("4", 1, 1)

                                    slDtAdmissao = Mid(glfDadosTransferidos(glfApontador).campo13, (glfContador * 10 - 9), 10)
                                    ilcdDesligRais = 0
                                    ' Looks forward from the month after the admission month for
                                    ' the first month whose campo13 date differs. For example,
                                    ' with 01/03 stored through June and 01/07 in July, the
                                    ' dismissal becomes 30/06.
                                    For glfMes = Month(Mid(glfDadosTransferidos(glfApontador).campo13, (glfContador * 10 - 9), 10)) + 1 To 12
                                        If VB6Methods.CDate6(slDtAdmissao) <> VB6Methods.CDate6(Mid(glfDadosTransferidos(glfApontador).campo13, (glfMes * 10 - 9), 10)) Then
                                            slDtAdmissao = Mid(glfDadosTransferidos(glfApontador).campo13, (glfMes * 10 - 9), 10)
                                            slSQL = slSQL & ", DtDMDesligamento = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, slDtAdmissao), "mm/dd/yyyy", 0, 0) & "#"
                                            slSQL = slSQL & ", CdDesligamento = " & CodigoCagedRais("31", 2, 1)
                                            ilcdDesligRais = 1
                                            Exit For
                                        End If
                                    Next
                                    ' With no later date change in campo13, the dismissal comes
                                    ' from the employee's rescission date, but only when that is a
                                    ' date in the base year. Otherwise the dismissal is cleared to
                                    ' Null with code 0.
                                    If ilcdDesligRais = 0 Then
                                        glbItemSelect = BuscaInformacaoFuncionario(ilcdMatriculaAnterior, ilsqContratoAnterior, "dtcalcRescisao")
                                        If VB6Methods.IsDate6(glbItemSelect) Then
                                            If Year(glbItemSelect) = Year(glfDtInicio) Then
                                                slSQL = slSQL & ", DtDMDesligamento = #" & VB6Methods.Format6(glbItemSelect, "mm/dd/yyyy", 0, 0) & "#"
                                                slSQL = slSQL & ", CdDesligamento = " & CodigoCagedRais("31", 2, 1)
                                            Else
                                                slSQL = slSQL & ", DtDMDesligamento = Null"
                                                slSQL = slSQL & ", CdDesligamento = 0"
                                            End If
                                        Else
                                            slSQL = slSQL & ", DtDMDesligamento = Null"
                                            slSQL = slSQL & ", CdDesligamento = 0"
                                        End If
                                    End If


                                    ' Marks the row as handled so that later runs for the same
                                    ' branch skip it.
                                    slSQL = slSQL & ", inControle = 1"
                                    slSQL = slSQL & " WHERE nrmatricula = " & ilcdMatriculaAnterior
                                    slSQL = slSQL & "   AND sqContrato = " & ilsqContratoAnterior
                                    slSQL = slSQL & "   AND cdFilial = " & ilcdFilialAux

                                    If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpNaoRetorna, glbPlataforma) Then
                                    End If
                                End If
                            End If
                            snpWk.Close()
                        End If
                    Next
                End If
            Next

            ' Selects each employee and contract with more than one entry in the transfer work
            ' table for the base year, and only those that have RAIS rows.
            slSQL = "SELECT  Distinct CdMatricula, sqContrato "
            slSQL = slSQL & " FROM " & glfTabelaWorkTranf & ""
            slSQL = slSQL & " WHERE Year(dtTransferencia) = " & Year(VB6Methods.CDate6(glfDtInicio))
            slSQL = slSQL & " GROUP BY CdMatricula, sqContrato "
            slSQL = slSQL & " HAVING COUNT(cdMatricula) > 1"
            slSQL = slSQL & " and EXISTS(select nrmatricula FROM RAIS WHERE RAIS.nrmatricula = CdMatricula"
            slSQL = slSQL & "                                         and RAIS.sqContrato = " & glfTabelaWorkTranf & ".sqContrato)"

            ' This is the only query whose failure ends the method; the rows updated before it
            ' stay updated.
            If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpww) Then
                Exit Sub
            End If

            While Not snpww.EOF

                slSQL = "SELECT * FROM RAIS "
                slSQL = slSQL & " WHERE nrmatricula = " & snpww!cdMatricula.Value
                slSQL = slSQL & "   AND sqContrato = " & snpww!sqContrato.Value
                ' The employee's rows are read in order of admission date, one per branch or
                ' prefix, and each is updated on its own.
                slSQL = slSQL & "   order by dtadmissao "
                If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpWk) Then
                End If
                While Not snpWk.EOF()

                    ' Day counts and the first period's dates are reset for each row, so no value
                    ' is carried over from the previous row.
                    glfnrDiasAfastado = 0
                    glfnrDiasAfastado1 = 0
                    glfnrDiasAfastado2 = 0
                    glfnrDiasAfastado3 = 0
                    ilDtInicioAfast1 = ""
                    ilDtFimAfast1 = ""

                    Dim dtInicioFerias As String = glfDtInicio
                    Dim dtFimFerias As String = glfDtFim
                    Dim dtDMDesligamento As String = If(VB6Methods.IsDate6(snpWk!DtDMDesligamento.Value), CStr(snpWk!DtDMDesligamento.Value), "")

                    Dim dtAdmissao As String = snpWk!dtAdmissao.Value

                    ilDtInicioAfast1 = ""
                    'acha o indice do campo2 de rais
                    For glfApontador = 1 To VB6ArrayMethods.UBound6(glfDadosTransferidos, 1)
                        If snpWk!NrMatricula.Value = glfDadosTransferidos(glfApontador).campo1 Then
                            Exit For
                        End If
                    Next

                    ' Clips the start of leave period 1. With no dismissal, a start before
                    ' admission drops the period. With a dismissal, a start before admission moves
                    ' to the admission date, and a start after the dismissal drops the period.
                    If VB6Methods.IsDate6(snpWk!dtInicioAfast1.Value) Then

                        If IsNull(snpWk!DtDMDesligamento.Value) Then
                            If VB6Methods.CDate6(snpWk!dtInicioAfast1.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                ilDtInicioAfast1 = snpWk!dtInicioAfast1.Value
                            Else
                                ilDtInicioAfast1 = ""
                            End If
                        Else

                            If VB6Methods.CDate6(snpWk!dtInicioAfast1.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) And VB6Methods.CDate6(snpWk!dtInicioAfast1.Value) <= VB6Methods.CDate6(snpWk!DtDMDesligamento.Value) Then
                                ilDtInicioAfast1 = snpWk!dtInicioAfast1.Value

                            ElseIf VB6Methods.CDate6(snpWk!dtInicioAfast1.Value) < VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                ilDtInicioAfast1 = snpWk!dtAdmissao.Value
                            Else
                                ilDtInicioAfast1 = ""

                            End If
                        End If

                        ' The end is kept when it is on or after admission and, when there is a
                        ' dismissal, capped at the dismissal date. A missing end, or one before
                        ' admission with no dismissal, becomes 31/12 of the base year. With a
                        ' dismissal and an end before admission, it stays empty and the period is
                        ' dropped.
                        If VB6Methods.IsDate6(snpWk!dtFimAfast1.Value) Then
                            If IsNull(snpWk!DtDMDesligamento.Value) Then
                                If VB6Methods.CDate6(snpWk!dtFimAfast1.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                    ilDtFimAfast1 = snpWk!dtFimAfast1.Value
                                Else
                                    ilDtFimAfast1 = glfDtFim
                                End If
                            Else
                                If VB6Methods.CDate6(snpWk!dtFimAfast1.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then

                                    If VB6Methods.CDate6(snpWk!dtFimAfast1.Value) <= VB6Methods.CDate6(snpWk!DtDMDesligamento.Value) Then
                                        ilDtFimAfast1 = snpWk!dtFimAfast1.Value
                                    Else
                                        ilDtFimAfast1 = snpWk!DtDMDesligamento.Value
                                    End If
                                End If
                            End If
                        Else
                            ilDtFimAfast1 = glfDtFim
                        End If

                        ' The count includes both ends: 10/03 to 19/03 gives DateDiff 9 + 1 = 10
                        ' days. If either end is empty, the period counts 0 and both dates are
                        ' cleared.
                        If ilDtInicioAfast1 <> "" And ilDtFimAfast1 <> "" Then
                            glfnrDiasAfastado1 = VB6VariantMethods.DateDiff6("d", ilDtInicioAfast1, ilDtFimAfast1, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        Else
                            glfnrDiasAfastado1 = 0
                            ilDtInicioAfast1 = ""
                            ilDtFimAfast1 = ""
                        End If

                    End If

                    ' Period 2 follows the same clipping rules as period 1, with its own variables
                    ' reset first.
                    ilDtInicioAfast2 = ""
                    ilDtFimAfast2 = ""
                    If VB6Methods.IsDate6(snpWk!dtInicioAfast2.Value) Then

                        If IsNull(snpWk!DtDMDesligamento.Value) Then
                            If VB6Methods.CDate6(snpWk!dtInicioAfast2.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                ilDtInicioAfast2 = snpWk!dtInicioAfast2.Value
                            Else
                                ilDtInicioAfast2 = ""
                            End If
                        Else
                            If VB6Methods.CDate6(snpWk!dtInicioAfast2.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) And VB6Methods.CDate6(snpWk!dtInicioAfast2.Value) <= VB6Methods.CDate6(snpWk!DtDMDesligamento.Value) Then
                                ilDtInicioAfast2 = snpWk!dtInicioAfast2.Value
                            ElseIf VB6Methods.CDate6(snpWk!dtInicioAfast2.Value) < VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                ilDtInicioAfast2 = snpWk!dtAdmissao.Value
                            Else
                                ilDtInicioAfast2 = ""
                            End If
                        End If

                        If VB6Methods.IsDate6(snpWk!dtFimAfast2.Value) Then
                            If IsNull(snpWk!DtDMDesligamento.Value) Then
                                If VB6Methods.CDate6(snpWk!dtFimAfast2.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                    ilDtFimAfast2 = snpWk!dtFimAfast2.Value
                                Else
                                    ilDtFimAfast2 = glfDtFim
                                End If
                            Else
                                If VB6Methods.CDate6(snpWk!dtFimAfast2.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                    If VB6Methods.CDate6(snpWk!dtFimAfast2.Value) <= VB6Methods.CDate6(snpWk!DtDMDesligamento.Value) Then
                                        ilDtFimAfast2 = snpWk!dtFimAfast2.Value
                                    Else
                                        ilDtFimAfast2 = snpWk!DtDMDesligamento.Value
                                    End If
                                End If
                            End If
                        Else
                            ilDtFimAfast2 = glfDtFim
                        End If
                        If ilDtInicioAfast2 <> "" And ilDtFimAfast2 <> "" Then
                            glfnrDiasAfastado2 = VB6VariantMethods.DateDiff6("d", ilDtInicioAfast2, ilDtFimAfast2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        Else
                            glfnrDiasAfastado2 = 0
                            ilDtInicioAfast2 = ""
                            ilDtFimAfast2 = ""
                        End If
                    End If

                    ' Period 3 follows the same clipping rules as periods 1 and 2.
                    ilDtInicioAfast3 = ""
                    ilDtFimAfast3 = ""
                    If VB6Methods.IsDate6(snpWk!dtInicioAfast3.Value) Then

                        If IsNull(snpWk!DtDMDesligamento.Value) Then
                            If VB6Methods.CDate6(snpWk!dtInicioAfast3.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                ilDtInicioAfast3 = snpWk!dtInicioAfast3.Value
                            Else
                                ilDtInicioAfast3 = ""
                            End If
                        Else
                            If VB6Methods.CDate6(snpWk!dtInicioAfast3.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) And VB6Methods.CDate6(snpWk!dtInicioAfast3.Value) <= VB6Methods.CDate6(snpWk!DtDMDesligamento.Value) Then
                                ilDtInicioAfast3 = snpWk!dtInicioAfast3.Value

                            ElseIf VB6Methods.CDate6(snpWk!dtInicioAfast3.Value) < VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                ilDtInicioAfast3 = snpWk!dtAdmissao.Value

                            Else
                                ilDtInicioAfast3 = ""

                            End If
                        End If

                        If VB6Methods.IsDate6(snpWk!dtFimAfast3.Value) Then
                            If IsNull(snpWk!DtDMDesligamento.Value) Then
                                If VB6Methods.CDate6(snpWk!dtFimAfast3.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then
                                    ilDtFimAfast3 = snpWk!dtFimAfast3.Value
                                Else
                                    ilDtFimAfast3 = glfDtFim
                                End If
                            Else
                                If VB6Methods.CDate6(snpWk!dtFimAfast3.Value) >= VB6Methods.CDate6(snpWk!dtAdmissao.Value) Then

                                    If VB6Methods.CDate6(snpWk!dtFimAfast3.Value) <= VB6Methods.CDate6(snpWk!DtDMDesligamento.Value) Then
                                        ilDtFimAfast3 = snpWk!dtFimAfast3.Value
                                    Else
                                        ilDtFimAfast3 = snpWk!DtDMDesligamento.Value
                                    End If

                                End If
                            End If
                        Else
                            ilDtFimAfast3 = glfDtFim
                        End If

                        If ilDtInicioAfast3 <> "" And ilDtFimAfast3 <> "" Then
                            glfnrDiasAfastado3 = VB6VariantMethods.DateDiff6("d", ilDtInicioAfast3, ilDtFimAfast3, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        Else
                            glfnrDiasAfastado3 = 0
                            ilDtInicioAfast3 = ""
                            ilDtFimAfast3 = ""
                        End If

                    End If

                    ' The total is the sum of the three kept periods. A negative sum, possible
                    ' when a clipped end falls before its start, is written as 0.
                    glfnrDiasAfastado = glfnrDiasAfastado1 + glfnrDiasAfastado2 + glfnrDiasAfastado3

                    If glfnrDiasAfastado < 0 Then
                        glfnrDiasAfastado = 0
                    End If

                    ' Rewrites all three leave periods. A kept period keeps its original motive
                    ' code with the clipped dates, and a dropped one gets motive 0 and Null dates.
                    slSQL = "UPDATE RAIS SET "
                    If ilDtInicioAfast1 <> "" Then
                        slSQL = slSQL & " cdmtAfast1 = " & snpWk!cdmtAfast1.Value & ","
                        slSQL = slSQL & " dtInicioAfast1 = #" & VB6Methods.Format6(ilDtInicioAfast1, "mm/dd/yyyy", 0, 0) & "#, "
                        slSQL = slSQL & " dtFimAfast1 = #" & VB6Methods.Format6(ilDtFimAfast1, "mm/dd/yyyy", 0, 0) & "#, "
                    Else
                        slSQL = slSQL & " cdmtAfast1 = 0,"
                        slSQL = slSQL & " dtInicioAfast1 = Null, "
                        slSQL = slSQL & " dtFimAfast1 = Null, "
                    End If

                    If ilDtInicioAfast2 <> "" Then
                        slSQL = slSQL & " cdmtAfast2 = " & snpWk!cdmtAfast2.Value & ","
                        slSQL = slSQL & " dtInicioAfast2 = #" & VB6Methods.Format6(ilDtInicioAfast2, "mm/dd/yyyy", 0, 0) & "#, "
                        slSQL = slSQL & " dtFimAfast2 = #" & VB6Methods.Format6(ilDtFimAfast2, "mm/dd/yyyy", 0, 0) & "#, "
                    Else
                        slSQL = slSQL & " cdmtAfast2 = 0,"
                        slSQL = slSQL & " dtInicioAfast2 = Null, "
                        slSQL = slSQL & " dtFimAfast2 = Null, "
                    End If

                    If ilDtInicioAfast3 <> "" Then
                        slSQL = slSQL & " cdmtAfast3 = " & snpWk!cdmtAfast3.Value & ","
                        slSQL = slSQL & " dtInicioAfast3 = #" & VB6Methods.Format6(ilDtInicioAfast3, "mm/dd/yyyy", 0, 0) & "#, "
                        slSQL = slSQL & " dtFimAfast3 = #" & VB6Methods.Format6(ilDtFimAfast3, "mm/dd/yyyy", 0, 0) & "#, "
                    Else
                        slSQL = slSQL & " cdmtAfast3 = 0,"
                        slSQL = slSQL & " dtInicioAfast3 = Null, "
                        slSQL = slSQL & " dtFimAfast3 = Null, "
                    End If

                    slSQL = slSQL & " qtTotalAfast = " & glfnrDiasAfastado & ", "

                    slSQL = slSQL & " dtMesAdDecimo13Sal = "
                    ' A 13th-salary month is kept only if the branch held in that month, read from
                    ' campo11, is this row's branch. For example, month 12 reads characters 34-36,
                    ' and the value is set to 0 when that branch differs from cdFilial.
                    If snpWk!dtMesAdDecimo13Sal.Value > 0 Then
                        If Val(Mid(glfDadosTransferidos(glfApontador).campo11, snpWk!dtMesAdDecimo13Sal.Value * 3 - 2, 3)) = snpWk!cdFilial.Value Then
                            slSQL = slSQL & snpWk!dtMesAdDecimo13Sal.Value & ", "
                        Else
                            slSQL = slSQL & "0, "
                        End If
                    Else
                        slSQL = slSQL & "0, "
                    End If

                    slSQL = slSQL & " DtMesDecimo13Sal = "
                    If snpWk!DtMesDecimo13Sal.Value > 0 Then
                        If Val(Mid(glfDadosTransferidos(glfApontador).campo11, snpWk!DtMesDecimo13Sal.Value * 3 - 2, 3)) = snpWk!cdFilial.Value Then
                            slSQL = slSQL & snpWk!DtMesDecimo13Sal.Value
                        Else
                            slSQL = slSQL & "0 "
                        End If
                    Else
                        slSQL = slSQL & "0 "
                    End If

                    ' nrPrefixo is part of the key, so only the row just read is updated, even
                    ' when the employee has several rows in one branch.
                    slSQL = slSQL & " WHERE nrmatricula = " & snpWk!NrMatricula.Value
                    slSQL = slSQL & "   AND sqContrato = " & snpWk!sqContrato.Value
                    slSQL = slSQL & "   AND cdFilial = " & snpWk!cdFilial.Value
                    slSQL = slSQL & "   AND nrPrefixo = " & snpWk!NrPrefixo.Value

                    If Not supCreateRecordset(slSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpNaoRetorna, glbPlataforma) Then
                    End If

                    ' Advances to the next row of the employee; after the last one, the outer loop
                    ' moves to the next employee.
                    snpWk.MoveNext()
                End While
                snpWk.Close()
                snpww.MoveNext()
            End While
        End If
    End Sub

#End Region

End Class
