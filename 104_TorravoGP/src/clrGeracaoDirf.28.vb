' Builds pipe-delimited DIRF lines for the current employee contract in the base year, using
' payroll amounts (FICHAFINANCEIRA) and adjustment amounts (DIRFACERTO) that are mapped to DIRF
' topics by record type. funMontaIdentificadorINFPA_RRA either only reports whether RRARTPA
' amounts exist, or writes an identification line and a monthly value line per beneficiary into
' the glfImpressaoRRA dataset. MontaIdentificadorRTPSE_RDTPSE sums one record type and, when the
' total is nonzero, prints one operator line to output file 1. Both build text in the shared
' glfLinhaBordero and filter on glfAnoBase plus the contract held by glfDirf or snpDirf, so those
' must be set before either is called.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileSystem
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrGeracaoDirf
    Inherits SUControlador


    ''' <summary>
    ''' Returns True only in check-only mode when rows exist. In build mode it leaves the result
    ''' False and reports success through glfTemIdentificadorRTINFPA instead.
    ''' </summary>
    Private Function funMontaIdentificadorINFPA_RRA(ByVal parIdentificadorRegistro As String, Optional ByVal parSomenteVerificaPensaoAlimenticia As Boolean = False) As Boolean
        Dim vlData As Date
        Dim vsTexto As String
        Dim vsLinha As String
        Dim vsPessoa As Double
        Dim vlAuxiliar As Int16
        Dim vsSQL As String
        Dim snpConsulta As DAORecordset

        vlData = "00:00:00"
        vsLinha = ""
        ' The result stays False when the query fails or returns no rows, so callers cannot tell
        ' those two cases apart.
        funMontaIdentificadorINFPA_RRA = False
        '*******************************************************************************************
        '
        '    Identificador do Registro  -> Infomações do patrocinador (INFPA) / RRA
        '
        '*******************************************************************************************
        vsSQL = " SELECT  * FROM (" & _
                "  SELECT  nrcpf, dtnascimento, NMBENEFICIARIO, cdTipoRegistro, Month(dtCompetencia) as nrMes, SUM(coalesce(vlMensal,0)) as valor , cdGrauDependencia" & _
                "  FROM   FICHAFINANCEIRA FF" & _
                "        INNER JOIN BENEFICIARIO B ON (B.CDVERBA = FF.CDVERBA and b.cdmatricula = ff.cdmatricula and b.sqcontrato = ff.sqcontrato)" & _
                "        INNER JOIN DIRFVERBATOPICO DVT" & _
                "                ON ( FF.CDVERBA = DVT.CDVERBA )" & _
                "        INNER JOIN DIRFTOPICO DT" & _
                "                ON ( DT.dtAnoBase = DVT.dtAnoBase" & _
                "                     AND DT.cdTopico = DVT.cdTopico" & _
                "                     AND DT.cdSubTopico = DVT.cdSubTopico )" & _
                "  Where Year(DtCompetencia) = " & glfAnoBase & _
                "        AND DT.cdTipoRegistro =  '" & "RRARTPA" & "' " & _
                "        AND DT.dtAnoBase = " & glfAnoBase & _
                "        AND INIRRF = 'S'" & _
                "        AND ff.CDMATRICULA = " & glfDirf.FieldByName("cdmatricula").AsInteger & _
                "        AND ff.SQCONTRATO = " & glfDirf.FieldByName("sqContrato").AsInteger & _
                "        AND ff.sqHabilitacao > 0 " & _
                "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase & _
                "                        AND CDMATRICULA = " & glfDirf.FieldByName("cdmatricula").AsInteger & _
                "                        AND SQCONTRATO = " & glfDirf.FieldByName("sqContrato").AsInteger & _
                "                        AND CDtopico = dt.cdtopico" & _
                "                        AND CDsubtopico = dt.cdsubtopico )" & _
                "        group by  nrcpf, dtnascimento,NMBENEFICIARIO,cdTipoRegistro, dtcompetencia, cdGrauDependencia " & _
                " Union" & _
                " SELECT nrcpf, dtnascimento, NMBENEFICIARIO, cdTipoRegistro,  cdMes as nrMes, SUM(coalesce(vlDirfAcerto,0)) as valor , cdGrauDependencia" & _
                " FROM   DIRFACERTO FF" & _
                "        INNER JOIN BENEFICIARIO B ON (B.CDMATRICULA = FF.CDMATRICULA AND B.SQCONTRATO = FF.SQCONTRATO)" & _
                "        INNER JOIN DIRFVERBATOPICO DVT" & _
                "                ON ( FF.dtanobase = DVT.dtanobase AND DVT.CDVERBA = B.CDVERBA)" & _
                "        INNER JOIN DIRFTOPICO DT" & _
                "                ON ( DT.dtAnoBase = DVT.dtAnoBase" & _
                "                     AND DT.cdTopico = DVT.cdTopico" & _
                "                     AND DT.cdSubTopico = DVT.cdSubTopico )" & _
                " Where ff.DTanobase = " & glfAnoBase & _
                "        AND DT.cdTipoRegistro = '" & "RRARTPA" & "' " & _
                "        AND DT.dtAnoBase = " & glfAnoBase & _
                "        AND INIRRF = 'S'" & _
                "        AND ff.CDMATRICULA = " & glfDirf.FieldByName("cdmatricula").AsInteger & _
                "        AND ff.SQCONTRATO = " & glfDirf.FieldByName("sqContrato").AsInteger & _
                "        group by  nrcpf, dtnascimento,NMBENEFICIARIO,cdTipoRegistro, cdMes, cdGrauDependencia " & _
                " ) as teste" & _
                " GROUP  BY  nrcpf," & _
                "           dtnascimento," & _
                "           cdTipoRegistro" & _
                "         ,  NMBENEFICIARIO, cdTipoRegistro, nrmes, valor,  cdGrauDependencia" & _
                " ORDER  BY  nrcpf," & _
                "           dtnascimento," & _
                "           cdTipoRegistro" & _
                "         , nrmes"
        ' The query unions monthly payroll sums with DIRFACERTO amounts for the same topics. NOT
        ' EXISTS drops payroll rows for any topic that has an adjustment for this employee and
        ' year, so those months come only from DIRFACERTO. The outer GROUP BY over every column
        ' removes duplicate rows. The ORDER BY keeps each beneficiary's rows together with months
        ' ascending, and the loop depends on that order.
        If Not supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpConsulta) Then
        Else
            If Not snpConsulta.EOF Then
                ' Check-only mode stops here and writes nothing to glfImpressaoRRA.
                If parSomenteVerificaPensaoAlimenticia Then
                    funMontaIdentificadorINFPA_RRA = True
                Else
                    ' vsPessoa holds the current beneficiary's CPF (0 means none yet). vlAuxiliar
                    ' holds the last month written on the open value line (0 means none).
                    vsPessoa = 0
                    vlAuxiliar = 0
                    Do While Not snpConsulta.EOF
                        ' A CPF change closes the previous beneficiary's value line, if there is
                        ' one, and starts the new beneficiary's lines.
                        If vsPessoa <> snpConsulta![nrCPF].Value Then
                            ' This test compares the new row's month with the previous
                            ' beneficiary's last month. When it holds, the gap is appended to the
                            ' still-open line and nothing is inserted.
                            If vsPessoa <> 0 And snpConsulta![nrMes].Value - vlAuxiliar > 1 Then
                                If vlAuxiliar = 0 Then
                                    vlAuxiliar = 1
                                End If
                                ' If vlAuxiliar is 0 it is raised to 1 first, so the argument is
                                ' the month minus 1. For example, month 5 with vlAuxiliar 0 passes
                                ' 4.
                                vsTexto = funCompletaIdentificadorValores(CShort(Val(snpConsulta![nrMes].Value - vlAuxiliar)))
                                If Trim(vsTexto) > "" Then
                                    glfLinhaBordero = glfLinhaBordero & Trim(vsTexto)
                                End If
                            Else
                                ' AbsolutePosition is 0 on the first row, where no earlier line
                                ' exists to close. Otherwise the tail padding is 13 minus the last
                                ' month; for example, last month 9 passes 4.
                                If snpConsulta.AbsolutePosition > 0 Then
                                    'ULTIMO MES DO BENEFICIARIO
                                    vsTexto = funCompletaIdentificadorValores(13 - vlAuxiliar)
                                    If Trim(vsTexto) > "" Then
                                        glfLinhaBordero = glfLinhaBordero & Trim(vsTexto)
                                    End If
                                    ' Saves the previous beneficiary's value line before the
                                    ' identification line overwrites glfLinhaBordero. vlAuxiliar
                                    ' is then reset so the new beneficiary's leading gap is
                                    ' counted from zero.
                                    glfImpressaoRRA.Insert()
                                    glfImpressaoRRA.FieldByName("dsLinha").AsString = glfLinhaBordero
                                    vlAuxiliar = 0
                                End If
                            End If

                            vsPessoa = snpConsulta![nrCPF].Value
                            ' The identification line is: identifier|CPF|birth date
                            ' YYYYMMDD|name|relation code|.
                            glfLinhaBordero = parIdentificadorRegistro
                            glfLinhaBordero = glfLinhaBordero & "|"

                            ' DateDiff "yyyy" counts calendar-year boundaries up to 31/12 of the
                            ' year typed in mskdtAnoBase, not glfAnoBase. For example, someone
                            ' born in 2000 with base year 2018 gives 18, so the 11-digit
                            ' zero-padded CPF is written. Younger beneficiaries get an empty CPF
                            ' field.
                            If VB6VariantMethods.DateDiff6("yyyy", VB6Methods.Format6(snpConsulta![DtNascimento].Value, "DD/MM/YYYY", 0, 0), VB6Methods.Format6(VB6Methods.Format6("31/12/" & Val(Me.mskdtAnoBase.Text), "DD/MM/YYYY", 0, 0), "DD/MM/YYYY", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 18 Then
                                glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(vsPessoa, "00000000000", 0, 0)
                            End If
                            glfLinhaBordero = glfLinhaBordero & "|"
                            glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(snpConsulta![DtNascimento].Value, "YYYYMMDD", 0, 0)
                            glfLinhaBordero = glfLinhaBordero & "|"
                            glbItemSelect = CStr(snpConsulta![nmBeneficiario].Value)
                            glbItemSelect = CStr(funTiraAcentuacao(CStr(glbItemSelect)))
                            glbItemSelect = Trim(LimpaDados(CStr(glbItemSelect), 1))
                            TrocaCaracteres(".", " ")
                            ' The name has its accents removed and is cleaned by the shared
                            ' glbItemSelect helpers, then cut to 60 characters.
                            glfLinhaBordero = glfLinhaBordero & Left(Trim(CStr(glbItemSelect)), 60)
                            glfLinhaBordero = glfLinhaBordero & "|"
                            ' Maps the dependency degree to a two-digit code: 11 becomes 03, 21
                            ' and 22 become 04, 31 becomes 08, and anything else becomes 10.
                            Select Case snpConsulta![cdGrauDependencia].Value
                                Case 11
                                    'Esposa / Companheiro(a)
                                    glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(3, "00", 0, 0)
                                Case 21, 22
                                    'Filho(a) / Enteado existe diferença no relatório
                                    glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(4, "00", 0, 0)
                                Case 31
                                    'Outro - Agregado
                                    glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(8, "00", 0, 0)
                                Case Else
                                    glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(10, "00", 0, 0)
                            End Select

                            glfLinhaBordero = glfLinhaBordero & "|"

                            'IMPRESSÃO UMA POR PESSOA
                            glfImpressaoRRA.Insert()
                            ' Each beneficiary's identification line is inserted as soon as it is
                            ' complete, so it always comes just before that beneficiary's value
                            ' line.
                            glfImpressaoRRA.FieldByName("dsLinha").AsString = glfLinhaBordero

                            ' The value line starts with the last four characters of
                            ' cdTipoRegistro. For the "RRARTPA" filter used in the query, that is
                            ' "RTPA".
                            glfLinhaBordero = Right(CStr(snpConsulta![cdTipoRegistro].Value), 4)
                            glfLinhaBordero = glfLinhaBordero & "|"
                            ' Pads the months before the first month that has a value. A first
                            ' month of 1 or 2 gives 1 or 2 as the difference, so month 1 gets no
                            ' padding and month 2 passes 1.
                            If snpConsulta![nrMes].Value - vlAuxiliar > 1 Then
                                If vlAuxiliar = 0 Then
                                    vlAuxiliar = 1
                                End If
                                vsTexto = funCompletaIdentificadorValores(CShort(Val(snpConsulta![nrMes].Value - vlAuxiliar)))
                                If Trim(vsTexto) > "" Then
                                    glfLinhaBordero = glfLinhaBordero & Trim(vsTexto)
                                End If
                            End If
                        End If

                        ' Amounts are written in cents with at least three digits. For example,
                        ' 12.34 becomes 1234 and 0.05 becomes 005. Consecutive rows of one
                        ' beneficiary are appended with no padding between them.
                        glfLinhaBordero = glfLinhaBordero & CLng(snpConsulta![Valor].Value * 100).ToString("000")
                        ' Records the last month written. Both the gap padding and the tail
                        ' padding are counted from this value.
                        vlAuxiliar = snpConsulta![nrMes].Value
                        glfLinhaBordero = glfLinhaBordero & "|"
                        snpConsulta.MoveNext()
                    Loop

                    ' After the loop, the last beneficiary's line still needs its tail padding and
                    ' its insert. Nothing inside the loop handles the final row.
                    vsTexto = funCompletaIdentificadorValores(CInt(13 - vlAuxiliar))
                    If Trim(vsTexto) > "" Then
                        glfLinhaBordero = glfLinhaBordero & Trim(vsTexto)
                    End If

                    glfImpressaoRRA.Insert()
                    glfImpressaoRRA.FieldByName("dsLinha").AsString = glfLinhaBordero
                    ' Tells the rest of the class that RRA lines were produced for this employee.
                    glfTemIdentificadorRTINFPA = True
                End If

            End If
        End If
    End Function


    ''' <summary>
    ''' Writes one line for the given operator, with that record type's yearly total for the current
    ''' snpDirf contract. Nothing is written when the query fails, returns no row, or sums to zero.
    ''' </summary>
    Private Sub MontaIdentificadorRTPSE_RDTPSE(ByVal parIdentificadorRegistro As String, ByVal parCNPJOperadora As Double, ByVal parnmOperadora As String)
        Dim vsSQL As String
        Dim sp_Consultas As DAORecordset

        Try

            ' The identifier is used as the cdTipoRegistro filter, with single quotes doubled.
            ' COALESCE turns an empty sum into 0, so the early exits below treat no rows and a
            ' zero total the same way.
            vsSQL = "SELECT COALESCE(SUM(VLMENSAL),0) AS vlValor FROM FICHAFINANCEIRA" & _
                    " Where Year(DtCompetencia) = " & Me.glfAnoBase & _
                    " AND CDVERBA IN ( SELECT CDVERBA  FROM DIRFVERBATOPICO  DVT" & _
                    " INNER JOIN DIRFTOPICO DT ON (DT.dtAnoBase = DVT.dtAnoBase AND DT.cdTopico = DVT.cdTopico AND DT.cdSubTopico = DVT.cdSubTopico)" & _
                    " WHERE DT.cdTipoRegistro = '" & Replace(parIdentificadorRegistro, "'", "''") & "'" & _
                    " AND DT.dtAnoBase = " & Me.glfAnoBase & _
                    " AND INIRRF = 'S'" & _
                    " )" & _
                    " AND CDMATRICULA = " & Me.snpDirf![cdMatricula].Value & _
                    " AND SQCONTRATO = " & Me.snpDirf![sqContrato].Value & _
                    " AND sqHabilitacao > 0 "
            If Not supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, sp_Consultas) Then
                Exit Sub
            End If

            If sp_Consultas.EOF Then
                Exit Sub
            End If

            ' A zero total is skipped so that operators with no amounts produce no line.
            If sp_Consultas![vlValor].Value = 0 Then
                Exit Sub
            End If

            Me.glfLinhaBordero = parIdentificadorRegistro
            Me.glfLinhaBordero = Me.glfLinhaBordero & "|"
            ' The CNPJ is written as 14 zero-padded digits, followed by the operator name with
            ' accents removed and cleaned.
            Me.glfLinhaBordero = Me.glfLinhaBordero & VB6Methods.Format6(parCNPJOperadora, "00000000000000", 0, 0)
            Me.glfLinhaBordero = Me.glfLinhaBordero & "|"
            glbItemSelect = CStr(funTiraAcentuacao(parnmOperadora))
            glbItemSelect = Trim(LimpaDados(CStr(glbItemSelect), 1))
            Me.glfLinhaBordero = Me.glfLinhaBordero & glbItemSelect
            Me.glfLinhaBordero = Me.glfLinhaBordero & "|"
            ' The total is written in cents. For example, 1500.50 becomes 150050. It is followed
            ' by a fixed field of 0.
            Me.glfLinhaBordero = Me.glfLinhaBordero & CLng(sp_Consultas![vlValor].Value * 100).ToString("000")
            Me.glfLinhaBordero = Me.glfLinhaBordero & "|"
            ' Prints straight to file number 1 rather than to glfImpressaoRRA, so that file must
            ' already be open for output when this method is called.
            Me.glfLinhaBordero = Me.glfLinhaBordero & "0"
            Me.glfLinhaBordero = Me.glfLinhaBordero & "|"

            'IMPRESSÃO
            VB6FileMethods.FilePrintLine6(1, Me.glfLinhaBordero)

        Catch ex As Exception
            ' Any failure, including printing to an unopened file, is passed to supTrataErro, and
            ' no line is written.
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try

    End Sub

End Class
