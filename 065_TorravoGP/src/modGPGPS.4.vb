' Stores per-employee pension fund figures from payroll in the FundoPrevFuncionarios table, and
' resets entries of a per-level lotação totals array. FundoPrevAcumulaValoresFolha keys a row by
' matricula, contract, calculation type and a 13th-salary flag. It inserts the row the first time
' and updates it on later calls, writing only the value columns whose names carry the current fund
' code, so calls for different funds fill different columns of the same row.
' Inicializar_Array_De_Niveis_GPS either blanks one level of the caller's GlbTotais array or loads
' it from the current row of a break-control recordset, and zeroes that level's counters in both
' cases.
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports VBLibrary.VB6
Imports GARMETIX.eSocial.eSocialFila
Imports LayoutsESocial
Imports SULibrary
Imports GP.Dominio
Imports GARMETIX.GP.eSocial.Objetos
Imports GP.Dominio.GP
Imports GP.Global

Partial Public Module modGPGPS

    ''' <summary>
    ''' Reads cdMatricula, Sqcontrato, cdLotacao and nrPis from the current row of snpParametro, and
    ''' the amounts, percentages, fund code and lotação settings from PGuiaFundoPrev. A failed query
    ''' ends the call without writing anything.
    ''' </summary>
    Public Function FundoPrevAcumulaValoresFolha(ByVal snpParametro As VBLibrary.DAORecordset, ByVal PtpCalculo As Short, ByVal PCompetencia13 As Short, ByRef PGuiaFundoPrev As guiaGRPM) As Object

        Dim OrdemGPS As Short
        Dim StrSql As String = ""
        Dim StrSqlFundoPrevid As String = ""
        Dim snpFundoPrevFuncionarios As VBLibrary.DAORecordset = Nothing

        ' A fund with a zero percentage is never recorded, whatever its amounts are.
        If PGuiaFundoPrev.pcFundo = 0 Then Exit Function
        ' The call also stops when all six base and employer amounts are zero. The SUP-01 and
        ' SUP-02 figures are not tested here, so nonzero values in those alone are not saved.
        If PGuiaFundoPrev.vlBaseFolhaFundo = 0 And PGuiaFundoPrev.vlBase13SlrFundo = 0 And
           PGuiaFundoPrev.vlBaseFeriasFundo = 0 And PGuiaFundoPrev.vlEmpresaFolhaFundo = 0 And
           PGuiaFundoPrev.vlEmpresaFeriasFundo = 0 And PGuiaFundoPrev.vlEmpresa13SlrFundo = 0 Then Exit Function

        ' Looks up the employee's existing row for this contract and calculation type. The key
        ' values are concatenated into the SQL unquoted, as numbers.
        StrSqlFundoPrevid = "SELECT TOP 1 * FROM FundoPrevFuncionarios "
        StrSqlFundoPrevid = StrSqlFundoPrevid & " WHERE cdMatricula = " & snpParametro("cdMatricula").Value
        StrSqlFundoPrevid = StrSqlFundoPrevid & " AND sqContrato = " & snpParametro("Sqcontrato").Value & " AND tpCalculo = " & CStr(PtpCalculo)

        ' Calculation type 6 is matched against inCompetencia13 = -1 (VB True), and every other
        ' type against 0; for example, tpCalculo 1 looks for the row with 0. The UPDATE filter
        ' below repeats this rule so it targets the same row.
        If PtpCalculo = 6 Then
            StrSqlFundoPrevid = StrSqlFundoPrevid & " AND inCompetencia13 = -1 "
        Else
            StrSqlFundoPrevid = StrSqlFundoPrevid & " AND inCompetencia13 = 0 "
        End If

        ' Opened in advanced mode so that EOF can be tested. If the query fails, nothing is
        ' inserted or updated.
        If Not supCreateRecordset(StrSqlFundoPrevid, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpABERTURA_AVANCADA, SULibrary.modSUSQL.glbPlataforma, snpFundoPrevFuncionarios) Then
            Exit Function
        Else
            ' No row exists yet for this key, so an INSERT is built that names the key columns
            ' plus only the current fund's columns. Other funds' columns are not named here and
            ' get filled when their own calls reach the UPDATE branch.
            If snpFundoPrevFuncionarios.EOF Then
                StrSql = " INSERT INTO FundoPrevFuncionarios ("

                StrSql = StrSql & " cdLotacao,"
                StrSql = StrSql & " cdMatricula,"
                StrSql = StrSql & " sqContrato,"
                StrSql = StrSql & " tpCalculo,"
                StrSql = StrSql & " inCompetencia13,"
                StrSql = StrSql & " nrPis"

                ' Each value column name has the fund code appended through Format6 with the "00"
                ' pattern, which gives every fund its own set of columns in the row. The VALUES
                ' list below must follow exactly this column order.
                StrSql = StrSql & ", vlBaseFolhaFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlBase13SlrFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlBaseFeriasFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlEmpresaFolhaFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlEmpresaFeriasFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlEmpresa13SlrFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", pcFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")


                ' The SUP-01 and SUP-02 column groups take the same fund-code suffix as the main
                ' group.
                StrSql = StrSql & ", vlBaseEmpresaFolFerPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlEmpresaFolFerPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlBaseEmpresa13sPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlEmpresa13sPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", pcFundoPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlBaseEmpresaFolFerPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlEmpresaFolFerPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlBaseEmpresa13sPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", vlEmpresa13sPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                StrSql = StrSql & ", pcFundoPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00")
                '### FIM - SUP-2867 - PARTE 03 - BANCO DE HORAS ###

                StrSql = StrSql & " ) VALUES ( "

                '== Lotação... ==
                If PGuiaFundoPrev.inQuebraLotacao > 0 Then
                    ' When a break level is set, the lotação code goes through supEditaMascara
                    ' with dsMascaraLotacao, then supRetornaNNiveisMascara with inQuebraLotacao,
                    ' then supTiraMascara. The result is written as a quoted string.
                    StrSql = StrSql & "'" & supTiraMascara(supRetornaNNiveisMascara(supEditaMascara(snpParametro("cdLotacao").Value, PGuiaFundoPrev.dsMascaraLotacao), PGuiaFundoPrev.inQuebraLotacao), OrdemGPS) & "'"
                Else
                    ' Without a break level, every employee is stored with a single-space lotação.
                    StrSql = StrSql & "' '"
                End If


                StrSql = StrSql & "," & snpParametro("cdMatricula").Value

                StrSql = StrSql & "," & snpParametro("Sqcontrato").Value & "," & CStr(PtpCalculo)

                ' In the INSERT, inCompetencia13 takes PCompetencia13 exactly as the caller passes
                ' it.
                StrSql = StrSql & "," & CStr(PCompetencia13)
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(snpParametro("nrPis").Value)

                ' Amounts go through TruncaDecimal with 2 places and then
                ' supConverteNumeroFormatoAmericano, and are written as unquoted numeric literals.
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlBaseFolhaFundo, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlBase13SlrFundo, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlBaseFeriasFundo, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlEmpresaFolhaFundo, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlEmpresaFeriasFundo, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlEmpresa13SlrFundo, 2))
                ' Percentages keep 4 places instead of 2, both here and for the SUP percentages.
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.pcFundo, 4))

                '### INÍCIO - SUP-2867 - PARTE 03 - BANCO DE HORAS ###
                'Alimenta os valores do SUP-01
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlBaseEmpresaFolFerPSUP01, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlEmpresaFolFerPSUP01, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlBaseEmpresa13sPSUP01, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlEmpresa13sPSUP01, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.PcFundoPSUP01, 4))
                'Alimenta os valores do SUP-02
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlBaseEmpresaFolFerPSUP02, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlEmpresaFolFerPSUP02, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlBaseEmpresa13sPSUP02, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlEmpresa13sPSUP02, 2))
                StrSql = StrSql & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.PcFundoPSUP02, 4))
                '### FIM - SUP-2867 - PARTE 03 - BANCO DE HORAS ###

                StrSql = StrSql & ")"
            Else
                ' The row already exists, so the UPDATE overwrites lotação, PIS and this fund's
                ' columns. Columns belonging to other funds keep their stored values.
                StrSql = " UPDATE FundoPrevFuncionarios SET "
                StrSql = StrSql & " cdLotacao = "

                If PGuiaFundoPrev.inQuebraLotacao > 0 Then
                    StrSql = StrSql & "'" & supTiraMascara(supRetornaNNiveisMascara(supEditaMascara(snpParametro("cdLotacao").Value, PGuiaFundoPrev.dsMascaraLotacao), PGuiaFundoPrev.inQuebraLotacao), OrdemGPS) & "'"
                Else
                    StrSql = StrSql & "' '"
                End If
                StrSql = StrSql & ", nrPis = " & supConverteNumeroFormatoAmericano(snpParametro("nrPis").Value)

                ' Each assignment uses the same suffixed column name as the INSERT branch, so the
                ' same fund always lands in the same columns.
                StrSql = StrSql & ", vlBaseFolhaFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlBaseFolhaFundo, 2))
                StrSql = StrSql & ", vlBase13SlrFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlBase13SlrFundo, 2))
                StrSql = StrSql & ", vlBaseFeriasFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlBaseFeriasFundo, 2))
                StrSql = StrSql & ", vlEmpresaFolhaFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlEmpresaFolhaFundo, 2))
                StrSql = StrSql & ", vlEmpresaFeriasFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlEmpresaFeriasFundo, 2))
                StrSql = StrSql & ", vlEmpresa13SlrFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.vlEmpresa13SlrFundo, 2))
                StrSql = StrSql & ", pcFundo" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.pcFundo, 4))

                '### INÍCIO - SUP-2867 - PARTE 03 - BANCO DE HORAS ###
                'Alimenta os valores do SUP-01
                StrSql = StrSql & ", vlBaseEmpresaFolFerPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlBaseEmpresaFolFerPSUP01, 2))
                StrSql = StrSql & ", vlEmpresaFolFerPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlEmpresaFolFerPSUP01, 2))
                StrSql = StrSql & ", vlBaseEmpresa13sPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlBaseEmpresa13sPSUP01, 2))
                StrSql = StrSql & ", vlEmpresa13sPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlEmpresa13sPSUP01, 2))
                StrSql = StrSql & ", pcFundoPSUP01" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.PcFundoPSUP01, 4))
                'Alimenta os valores do SUP-02
                StrSql = StrSql & ", vlBaseEmpresaFolFerPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlBaseEmpresaFolFerPSUP02, 2))
                StrSql = StrSql & ", vlEmpresaFolFerPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlEmpresaFolFerPSUP02, 2))
                StrSql = StrSql & ", vlBaseEmpresa13sPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlBaseEmpresa13sPSUP02, 2))
                StrSql = StrSql & ", vlEmpresa13sPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.VlEmpresa13sPSUP02, 2))
                StrSql = StrSql & ", pcFundoPSUP02" & Format6(PGuiaFundoPrev.cdFundoPrevidencia, "00") & " = " & supConverteNumeroFormatoAmericano(TruncaDecimal(PGuiaFundoPrev.PcFundoPSUP02, 4))
                '### FIM - SUP-2867 - PARTE 03 - BANCO DE HORAS ###

                StrSql = StrSql & " WHERE cdMatricula = " & snpParametro("cdMatricula").Value
                ' The WHERE clause rebuilds the lookup key so that the UPDATE changes the row
                ' found above.
                StrSql = StrSql & " AND sqContrato = " & snpParametro("Sqcontrato").Value & " AND tpCalculo = " & CStr(PtpCalculo)

                If PtpCalculo = 6 Then
                    StrSql = StrSql & " AND inCompetencia13 = -1 "
                Else
                    StrSql = StrSql & " AND inCompetencia13 = 0 "
                End If
            End If

            ' Runs the INSERT or UPDATE as a command. If it fails, the function exits at once.
            If Not supCreateRecordset(StrSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpEXECUCAO_COMANDO, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Function
            End If

            ' Closes the lookup recordset once the write has run.
            snpFundoPrevFuncionarios.Close()
        End If

    End Function

	''' <summary>
	''' Resets one entry of the caller's level array at index Nivel. The array is passed ByRef and
	''' must already have an element at that index.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis_GPS(ByVal Nivel As Short, ByVal ZeraNivel As Short, ByRef PlocTabNiveis() As GlbTotais, ByVal PsnpControleQuebra As VBLibrary.DAORecordset, ByVal PMascara As String)
		' ZeraNivel is a Short tested as a Boolean. Any nonzero value blanks the entry, while 0
		' loads it from the current row of PsnpControleQuebra.
		If ZeraNivel Then
			PlocTabNiveis(Nivel).Nivel = 0
			PlocTabNiveis(Nivel).cdLotacao = ""
			PlocTabNiveis(Nivel).nome = ""
		Else
			PlocTabNiveis(Nivel).Nivel = Nivel
			PlocTabNiveis(Nivel).cdLotacao = PsnpControleQuebra("cdLotacao").Value
			' The display name joins the masked lotação code and nmLotacao with a hyphen.
			PlocTabNiveis(Nivel).nome = supEditaMascara(PsnpControleQuebra("cdLotacao").Value, PMascara) & "-" & PsnpControleQuebra("nmLotacao").Value
		End If
		' Both branches zero the running value and the read-row count, so a reused level starts
		' its totals fresh.
		PlocTabNiveis(Nivel).ValAtu = 0
		PlocTabNiveis(Nivel).reglidos = 0
	End Sub

End Module
