' Writes the informant-plan records of one employee contract for the DIRF file, using the contract
' positioned in snpDirf and the year in glfAnoBase. One query adds up payroll amounts and
' DIRFACERTO adjustments per fund CNPJ, record type and month, with month 13 for calculation types
' 5, 6 and 7. The loop then builds pipe-separated lines in glfLinhaBordero. It writes a header
' line per fund, followed by a values line in which funCompletaIdentificadorValores fills the
' skipped months. Output goes to file number 1, which must already be open.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary

Partial Public Class clrGeracaoDirf
	Inherits SUControlador

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub MontaIdentificadorINFPC(ByVal parIdentificadorRegistro As String, ByVal parIdentificador As String)

        ' Keyset recordset filled by supCreateRecordset; the rows are read in order and each row
        ' is one month's total.
        Dim snpSQL As DAORecordset
        ' Last month number written to the values line; 0 means no month has been written yet.
        Dim mesAnterior As Short
        Dim vCdMes As String
        Dim mesSQL As Date = CDate("00:00:00")
        ' Amount in cents, so the value is written without a decimal separator.
        Dim vValor As Long
        Dim linhaBorderoAux As String = ""
        ' CNPJ of the fund being written; it starts empty so that the first row always opens a new
        ' fund.
        Dim cnpj As String = ""

        ' The rows are ordered by CNPJ, record type and month, and the gap logic below depends on
        ' that order. In the adjustment branch, rows are kept only when a
        ' HistoricoFundoPrevidencia period overlaps the base year, from 01/01 to 31/12 with dates
        ' sent as #mm/dd/yyyy#, or when the period has no end date. The code after this runs only
        ' when the call returns -1.
        If supCreateRecordset("" _
           & " SELECT nrCNPJ," _
           & "        dsFundoPrevidencia," _
           & "        cdTipoRegistro," _
           & "        NRmES," _
           & "        valor as valor" _
           & " from (" _
           & " SELECT TFP.nrCNPJ," _
           & "        TFP.dsFundoPrevidencia," _
           & "        DT.cdTipoRegistro," _
           & "        CASE WHEN FF.TPCALCULO IN (5,6,7) THEN 13 ELSE Month (FF.DTCOMPETENCIA) END AS NRmES," _
           & "        COALESCE(Sum(ff.VlMensal), 0) As valor" _
           & " FROM   FICHAFINANCEIRA FF" _
           & "        INNER JOIN DIRFVERBATOPICO DVT" _
           & "                ON ( FF.CDVERBA = DVT.CDVERBA )" _
           & "        INNER JOIN DIRFTOPICO DT" _
           & "                ON ( DT.dtAnoBase = DVT.dtAnoBase" _
           & "                     AND DT.cdTopico = DVT.cdTopico" _
           & "                     AND DT.cdSubTopico = DVT.cdSubTopico )" _
           & "        INNER JOIN TIPOFUNDOPREVIDENCIA tfp" _
           & "                ON ( FF.cdVerba = tfp.cdVerbaDescFolha" _
           & "                      OR FF.cdVerba = tfp.cdVerbaDescFerias" _
           & "                      OR FF.cdVerba = tfp.cdVerbaDesc13Slr )" _
           & "        inner join  HistoricoFundoPrevidencia HFP on (hfp.cdmatricula = ff.cdmatricula and hfp.sqcontrato = ff.sqcontrato  AND tfp.cdFundoPrevidencia = tfp.CDFUNDOPREVIDENCIA  )   " _
           & " Where Year(DtCompetencia) = " & glfAnoBase _
           & "        AND DT.cdTipoRegistro IN ( 'RTPP', 'RTFA', 'RTSP', 'RTEP'," _
           & "                                   'ESPP', 'ESFA', 'ESSP', 'ESEP' )" _
           & "        AND DT.dtAnoBase = " & glfAnoBase _
           & "        AND INIRRF = 'S'" _
           & "        AND cdTipoPlano = 2 " _
           & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value _
           & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value _
           & "        AND ff.sqhabilitacao > 0 " _
           & " GROUP  BY nrCNPJ," _
           & "           dsFundoPrevidencia," _
           & "           cdTipoRegistro," _
           & "        DtCompetencia, TPCALCULO" _
           & " Union" _
           & " SELECT TFP.nrCNPJ," _
           & "        TFP.dsFundoPrevidencia," _
           & "        DT.cdTipoRegistro," _
           & "        FF.CDmES                            AS NRMES," _
           & "        COALESCE(Sum(ff.vlDirfAcerto), 0) As valor" _
           & " FROM   DIRFACERTO FF" _
           & "        INNER JOIN DIRFVERBATOPICO DVT" _
           & "                ON ( FF.dtanobase = DVT.dtanobase )" _
           & "        INNER JOIN DIRFTOPICO DT" _
           & "                ON ( DT.dtAnoBase = DVT.dtAnoBase" _
           & "                     AND DT.cdTopico = DVT.cdTopico" _
           & "                     AND DT.cdSubTopico = DVT.cdSubTopico )" _
           & "        INNER JOIN TIPOFUNDOPREVIDENCIA tfp" _
           & "                ON ( DVT.cdVerba = tfp.cdVerbaDescFolha" _
           & "                      OR DVT.cdVerba = tfp.cdVerbaDescFerias" _
           & "                      OR DVT.cdVerba = tfp.cdVerbaDesc13Slr )" _
           & "        inner join  HistoricoFundoPrevidencia HFP on (hfp.cdmatricula = ff.cdmatricula and hfp.sqcontrato = ff.cdMatricula)" _
           & " Where ff.DTanobase = " & glfAnoBase _
           & "        AND DT.cdTipoRegistro IN ( 'RTPP', 'RTFA', 'RTSP', 'RTEP'," _
           & "                                   'ESPP', 'ESFA', 'ESSP', 'ESEP' )" _
           & "        AND DT.dtAnoBase = " & glfAnoBase _
           & "        AND INIRRF = 'S'" _
           & "        AND cdTipoPlano = 2 " _
           & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value _
           & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value _
           & "        AND  ( HFP.DTINICIO <= #" & VB6Methods.Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#" _
           & "               AND (HFP.DTFIM >= #" & VB6Methods.Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#" _
           & "                    OR HFP.DTFIM IS NULL ))" _
           & " GROUP  BY nrCNPJ," _
           & "           dsFundoPrevidencia," _
           & "           cdTipoRegistro , CDmES" _
           & " ) as teste" _
           & " GROUP  BY nrCNPJ," _
           & "           dsFundoPrevidencia," _
           & "           cdTipoRegistro" _
           & "         , NRmes" _
           & "         , valor" _
           & " ORDER  BY nrCNPJ," _
           & "           cdTipoRegistro," _
           & "           NRmes" _
           , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSERVER_KEYSETCURSOR, glbPlataforma, snpSQL) = -1 Then


            If Not snpSQL.EOF Then
                linhaBorderoAux = ""
                mesAnterior = 0

                ' A new CNPJ starts a header line and a values line; every row then adds its own
                ' month value to the current values line.
                While Not snpSQL.EOF
                    If cnpj <> snpSQL("nrCNPJ").Value Then
                        ' This applies only when a fund has already been written. It uses the gap
                        ' between the last month written and the current row's month.
                        If cnpj <> "" And (snpSQL("nrMes").Value - mesAnterior > 1) Then
                            ' A start value of 0 is raised to 1, so a first month of 2 gives a gap
                            ' count of 1 rather than 2.
                            If mesAnterior = 0 Then
                                mesAnterior = 1
                            End If
                            linhaBorderoAux = funCompletaIdentificadorValores(Val(snpSQL("nrMes").Value - mesAnterior))

                            If Trim(linhaBorderoAux) > "" Then
                                glfLinhaBordero = glfLinhaBordero & Trim(linhaBorderoAux)
                            End If

                        End If

                        cnpj = snpSQL("nrCNPJ").Value
                        ' The header is the identifier followed by the 14-digit zero-padded CNPJ
                        ' and the fund description, each field ending in "|". It is printed at
                        ' once.
                        glfLinhaBordero = parIdentificadorRegistro
                        glfLinhaBordero = glfLinhaBordero & "|"
                        glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(snpSQL("nrCNPJ").Value, "00000000000000", 0, 0)
                        glfLinhaBordero = glfLinhaBordero & "|"
                        glfLinhaBordero = glfLinhaBordero & snpSQL("dsFundoPrevidencia").Value
                        glfLinhaBordero = glfLinhaBordero & "|"
                        VB6FileMethods.FilePrintLine6(1, glfLinhaBordero)

                        ' A values line begins with the current row's record type.
                        glfLinhaBordero = snpSQL("cdTipoRegistro").Value
                        glfLinhaBordero = glfLinhaBordero & "|"
                        ' This pads the months skipped before the fund's first month. For example,
                        ' a first month of 4 with mesAnterior raised to 1 passes 3.
                        If snpSQL("nrMes").Value - mesAnterior > 1 Then
                            If mesAnterior = 0 Then
                                mesAnterior = 1
                            End If
                            linhaBorderoAux = funCompletaIdentificadorValores(Val(snpSQL("nrMes").Value - mesAnterior))

                            If Trim(linhaBorderoAux) > "" Then
                                glfLinhaBordero = glfLinhaBordero & Trim(linhaBorderoAux)
                            End If
                        End If
                    End If

                    ' This pads a gap of more than one month between the month last written and
                    ' this row's month. For example, months 3 and then 6 pass 3.
                    If snpSQL("nrMes").Value - mesAnterior > 1 Then
                        linhaBorderoAux = funCompletaIdentificadorValores(Val(snpSQL("nrMes").Value - mesAnterior))
                        If Trim(linhaBorderoAux) > "" Then
                            glfLinhaBordero = glfLinhaBordero & Trim(linhaBorderoAux)
                        End If
                    End If
                    ' The conversion to Long removes the fraction left after scaling. For example,
                    ' 12.5 becomes 1250, and 0.05 becomes 5, which is written as "005" because of
                    ' the "000" format.
                    vValor = snpSQL("Valor").Value * 100
                    glfLinhaBordero = glfLinhaBordero & vValor.ToString("000")

                    ' The month is stored so that the next row and the final padding measure their
                    ' gaps from it.
                    mesAnterior = snpSQL("nrMes").Value
                    glfLinhaBordero = glfLinhaBordero & "|"
                    snpSQL.MoveNext()
                End While

                ' This pads the line out to month 13. A last month of 10 passes 3, and a last
                ' month of 13 passes 0.
                linhaBorderoAux = funCompletaIdentificadorValores(13 - mesAnterior)

                If Trim(linhaBorderoAux) > "" Then
                    glfLinhaBordero = glfLinhaBordero & Trim(linhaBorderoAux)
                End If

                ' Only the last values line is printed here. Lines begun earlier are replaced when
                ' glfLinhaBordero is reassigned for a new fund.
                VB6FileMethods.FilePrintLine6(1, glfLinhaBordero)

                ' The flag is set only when the query returned at least one row.
                glfTemIdentificadorRTINFPC = True

            End If
        End If

    End Sub

End Class
