' Builds a one-row work table, FDWORK33, from the employee in snpFuncionarioHabilita and opens it
' as a snapshot for later use. Query_33 creates the table when the audit check reports it missing,
' then empties it, inserts one row and stores the opened snapshot in glbMatrizSnapShot.
' Query_33_Monta fills glbItemSelect with eleven "@"-separated items. Those items are the weekly
' hours, three month/salary pairs, their sum, a six-month indicator, a notice indicator and a
' verba code. They are in the same order as the eleven columns that Query_33 fills with successive
' supRetiraRetorno calls. Query_33_Monta must therefore run before those calls.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SUControls
Imports SULibrary
Partial Public Module modDOCUMENT


	''' <summary>
	''' Runs in a fixed order: create the table if needed, delete all rows, insert the current
	''' employee's row, then reopen the table. Because the table is cleared first, the final Select
	''' returns only the row inserted here.
	''' </summary>
	Private Sub Query_33()

		Dim snp As DAORecordset
		Dim sSQLCriaTab As String

		sSQLCriaTab = ""
		
		' Column widths match the formatted values: TEXT(6) holds DDMMYY dates and TEXT(3) holds
		' the shortened card series.
		If Not AuditaBaseDados_AuditaDB("GP", "FDWORK33", "", "", 0) Then
			sSQLCriaTab = "CREATE TABLE FDWORK33 ("
			sSQLCriaTab = sSQLCriaTab & "nrseriecarteiraprof TEXT (3),"
			sSQLCriaTab = sSQLCriaTab & "dtAdmissao TEXT (6),"
			sSQLCriaTab = sSQLCriaTab & "dtRescisao TEXT (6),"
			sSQLCriaTab = sSQLCriaTab & "tpSexo TEXT (1),"
			sSQLCriaTab = sSQLCriaTab & "dtNascimento TEXT (6),"
			sSQLCriaTab = sSQLCriaTab & "qtHorasSemana TEXT (10),"
			sSQLCriaTab = sSQLCriaTab & "nrMesSalAntPenultimo TEXT (2),"
			sSQLCriaTab = sSQLCriaTab & "vlSalAntPenultimo TEXT (15),"
			sSQLCriaTab = sSQLCriaTab & "nrMesSalPenultimo TEXT (2),"
			sSQLCriaTab = sSQLCriaTab & "vlSalPenultimo TEXT (15),"
			sSQLCriaTab = sSQLCriaTab & "nrMesSalUltimo TEXT (2),"
			sSQLCriaTab = sSQLCriaTab & "vlSalUltimo TEXT (15),"
			sSQLCriaTab = sSQLCriaTab & "vlSoma3Salario TEXT (15),"
			sSQLCriaTab = sSQLCriaTab & "inRecebeuSalario6 TEXT (1),"
			sSQLCriaTab = sSQLCriaTab & "inRecebeuAvisoPrevio TEXT (1),"
			sSQLCriaTab = sSQLCriaTab & "cdVerbaSalario Integer"
			
			sSQLCriaTab = sSQLCriaTab & ")"
			
			' A False result is not acted on, so execution goes on to the delete and insert in
			' either case.
			If Not supCreateRecordset(sSQLCriaTab, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_Execute, glbPlataforma) Then
            End If
		End If
		
		' Clearing the table on every call keeps it at one row, so stale employees never reach the
		' snapshot.
		sSQLCriaTab = "Delete * FROM FDWORK33"
		If Not supCreateRecordset(sSQLCriaTab, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_Execute, glbPlataforma) Then
        End If

        ' The sixteen column names must stay in the same order as the sixteen values appended
        ' below. Each value is passed through supDuplicaAspas and wrapped in double quotes.
        sSQLCriaTab = "INSERT INTO FDWORK33 ("
        sSQLCriaTab = sSQLCriaTab & "nrseriecarteiraprof,"
        sSQLCriaTab = sSQLCriaTab & "dtAdmissao,"
        sSQLCriaTab = sSQLCriaTab & "dtRescisao,"
        sSQLCriaTab = sSQLCriaTab & "tpSexo,"
        sSQLCriaTab = sSQLCriaTab & "dtNascimento,"
        sSQLCriaTab = sSQLCriaTab & "qtHorasSemana,"
        sSQLCriaTab = sSQLCriaTab & "nrMesSalAntPenultimo,"
        sSQLCriaTab = sSQLCriaTab & "vlSalAntPenultimo,"
        sSQLCriaTab = sSQLCriaTab & "nrMesSalPenultimo,"
        sSQLCriaTab = sSQLCriaTab & "vlSalPenultimo,"
        sSQLCriaTab = sSQLCriaTab & "nrMesSalUltimo,"
        sSQLCriaTab = sSQLCriaTab & "vlSalUltimo,"
        sSQLCriaTab = sSQLCriaTab & "vlSoma3Salario,"
        sSQLCriaTab = sSQLCriaTab & "inRecebeuSalario6,"
        sSQLCriaTab = sSQLCriaTab & "inRecebeuAvisoPrevio,"
        sSQLCriaTab = sSQLCriaTab & "cdVerbaSalario"
        sSQLCriaTab = sSQLCriaTab & ") Values ("

        'snpFuncionarioHabilita informado atualmente

        If VB6Methods.Len6(Trim(snpFuncionarioHabilita("nrseriecarteiraprof").Value)) > 3 Then
            sSQLCriaTab = sSQLCriaTab & """"
            sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(Mid(Trim(snpFuncionarioHabilita("nrseriecarteiraprof").Value), VB6Methods.Len6(Trim(snpFuncionarioHabilita("nrseriecarteiraprof").Value)) - 2))
            sSQLCriaTab = sSQLCriaTab & """"
        Else
            sSQLCriaTab = sSQLCriaTab & """"
            sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(Trim(snpFuncionarioHabilita("nrseriecarteiraprof").Value))
            sSQLCriaTab = sSQLCriaTab & """"
        End If

        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        ' DDMMYY gives six characters, the width of the dtAdmissao column.
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(VB6Methods.Format6(snpFuncionarioHabilita("dtAdmissao").Value, "DDMMYY", 0, 0))
        sSQLCriaTab = sSQLCriaTab & """"

        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(VB6Methods.Format6(snpFuncionarioHabilita("dtRescisao").Value, "DDMMYY", 0, 0))
        sSQLCriaTab = sSQLCriaTab & """"

        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        ' Only "M" maps to "1"; any other value, including an empty one, maps to "2".
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(If(snpFuncionarioHabilita("TpSexo").Value = "M", "1", "2"))
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(VB6Methods.Format6(snpFuncionarioHabilita("DtNascimento").Value, "DDMMYY", 0, 0))
        sSQLCriaTab = sSQLCriaTab & """"

        ' Must run before the supRetiraRetorno calls below, because it builds glbItemSelect. Its
        ' eleven items are, in order: hours, month, salary, month, salary, month, salary, sum,
        ' six-month flag, notice flag and verba.
        Query_33_Monta()
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        ' Each following value fills the next column, from qtHorasSemana through cdVerbaSalario.
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & ","
        sSQLCriaTab = sSQLCriaTab & """"
        sSQLCriaTab = sSQLCriaTab & supDuplicaAspas(supRetiraRetorno())
        sSQLCriaTab = sSQLCriaTab & """"
        ' Closes the value list after the five employee fields and the eleven built items.
        sSQLCriaTab = sSQLCriaTab & ")"
        If Not supCreateRecordset(sSQLCriaTab, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_Execute, glbPlataforma) Then
        End If


        ' The snapshot goes into slot UBoundGlbMatrizSnapShot; if the open fails, that slot is
        ' left unchanged.
        sSQLCriaTab = "Select * FROM FDWORK33"
        If supCreateRecordset(sSQLCriaTab, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma, snp) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
        End If
	End Sub


	''' <summary>
	''' Appends to glbItemSelect through shared globals (glbSQL, glbSnapShot) and leaves the item
	''' string there for the caller. Every lookup has a fallback value, so the item count stays at
	''' eleven even when a query fails or returns no rows.
	''' </summary>
	Private Sub Query_33_Monta()
        Dim snp As DAORecordset

        Dim iMaiorCodigo As Short

        Dim DSoma As Double
		Dim sValor As String

		Dim sCompetenciaRescisao As String
		Dim sCompetenciaFim As String
		Dim sCompetenciaInicio As String

		Dim cdverba As Short

		sValor = ""

		' Reset so that items from an earlier call are not carried into this employee's string.
		glbItemSelect = ""


		sCompetenciaRescisao = ""

		' The reference month is the termination date when it is a valid date; otherwise it is
		' glbDtRef. All month offsets below are taken from this value.
		If VB6Methods.IsDate6(snpFuncionarioHabilita("dtRescisao").Value) Then
            sCompetenciaRescisao = snpFuncionarioHabilita("dtRescisao").Value
		Else
			sCompetenciaRescisao = glbDtRef
		End If


		' Verba 2200 is used both for counting paid months and as the final item.
		cdverba = 2200
        glbSQL = "SELECT * FROM Escala where cdEscala = " & snpFuncionarioHabilita("cdEscalaTrabalho").Value
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma, snp) Then
            If Not snp.EOF Then
                ' Takes the text after the first double space in EscalaMensalSemanal's result,
                ' converts it to Short and pads it to two digits. For example, a trailing "44"
                ' gives "44" and a trailing "8" gives "08".
                sValor = EscalaMensalSemanal(snp("dsConteudo").Value, snp("nrDias").Value)
                glbItemSelect = glbItemSelect & VB6Methods.Format6(CShort(Mid(sValor, InStr(sValor, "  ") + 2)), "00", 0, 0)
            Else
                ' "00" is the fallback when the scale row is missing or the query fails.
                glbItemSelect = glbItemSelect & "00"
            End If

            snp.Close()
        Else
            glbItemSelect = glbItemSelect & "00"
        End If


		' Month two before the reference, as "mm". For a reference in month 01, DateAdd moves back
		' into the prior year and gives "11".
		glbItemSelect = glbItemSelect & "@" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -2, sCompetenciaRescisao), "mm", 0, 0)

        Dim iVerba As Short
		iVerba = 0

		' Only the first row of InstalacaoSeguroDesemprego is read. If it has no row, iVerba stays
		' 0 and the salary query searches verba 0.
		glbSQL = "Select * FROM InstalacaoSeguroDesemprego"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                iVerba = CShort(glbSnapShot("cdVerbaAntePenUltimoSalario").Value)
            End If


            glbSnapShot.Close()
        End If

		glbSQL = "Select * FROM FichaFinanceira"
        glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ")"

        ' Matches dtCompetencia to the first day of that month, written as mm/dd/yyyy between #
        ' marks.
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -2, sCompetenciaRescisao), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and cdVerba =" & iVerba
		' The two earlier months only accept tpCalculo 9; the reference month below also accepts
		' 1.
		glbSQL = glbSQL & " and tpCalculo = 9"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ' The raw value is appended unformatted. A missing row appends "000" and adds
                ' nothing to DSoma.
                sValor = glbSnapShot("vlIntegral").Value
                glbItemSelect = glbItemSelect & "@" & sValor
                DSoma = DSoma + glbSnapShot("vlIntegral").Value
            Else
                glbItemSelect = glbItemSelect & "@000"
            End If
        Else
            glbItemSelect = glbItemSelect & "@000"
        End If


        ' Same month, verba and salary steps as above, for the month before the reference.
        glbItemSelect = glbItemSelect & "@" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, sCompetenciaRescisao), "mm", 0, 0)

        iVerba = 0

		glbSQL = "Select * FROM InstalacaoSeguroDesemprego"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                iVerba = CShort(glbSnapShot("cdVerbaPenUltimoSalario").Value)
            End If


            glbSnapShot.Close()
        End If

		glbSQL = "Select * FROM FichaFinanceira"
        glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ")"

        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, sCompetenciaRescisao), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and cdVerba =" & iVerba
		glbSQL = glbSQL & " and tpCalculo = 9"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                sValor = glbSnapShot("vlIntegral").Value
                glbItemSelect = glbItemSelect & "@" & sValor
                DSoma = DSoma + glbSnapShot("vlIntegral").Value
            Else
                glbItemSelect = glbItemSelect & "@000"
            End If
        Else
            glbItemSelect = glbItemSelect & "@000"
        End If


        ' Same steps again for the reference month itself, with its verba taken from
        ' cdVerbaUltimoSalario.
        glbItemSelect = glbItemSelect & "@" & VB6Methods.Format6(sCompetenciaRescisao, "mm", 0, 0)

        iVerba = 0

		glbSQL = "Select * FROM InstalacaoSeguroDesemprego"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                iVerba = CShort(glbSnapShot("cdVerbaUltimoSalario").Value)
            End If


            glbSnapShot.Close()
        End If

		glbSQL = "Select * FROM FichaFinanceira"
        glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(sCompetenciaRescisao, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and cdVerba =" & iVerba
		glbSQL = glbSQL & " and tpCalculo in (1,9)"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                sValor = glbSnapShot("vlIntegral").Value
                glbItemSelect = glbItemSelect & "@" & sValor
                DSoma = DSoma + glbSnapShot("vlIntegral").Value
            Else
                glbItemSelect = glbItemSelect & "@000"
            End If
        Else
            glbItemSelect = glbItemSelect & "@000"
        End If


		' DSoma starts at 0 and holds only the salaries that were found. Its string form becomes
		' the sum item.
		sValor = DSoma

        glbItemSelect = glbItemSelect & "@" & sValor

		' The window covers the five months before the reference. For a reference in month 07,
		' Inicio is the first day of month 02 and Fim is the last day of month 06, found as one
		' day before the first of 07. Together with the reference month this spans six months.
		sCompetenciaInicio = VB6Methods.Format6("01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -5, sCompetenciaRescisao), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)
        sCompetenciaFim = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, "01/" & VB6Methods.Format6(sCompetenciaRescisao, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0)

        glbSQL = "Select * FROM FichaFinanceira"
        glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ")"

        ' The earlier months need tpCalculo 9, while the reference month, matched by month and
        ' year, needs tpCalculo 1.
        glbSQL = glbSQL & " and ((dtCompetencia between #" & sCompetenciaInicio & "# and #" & sCompetenciaFim & "#"

        glbSQL = glbSQL & " and tpCalculo = 9)"
        glbSQL = glbSQL & " or (month(dtCompetencia) =" & Month(sCompetenciaRescisao)
        glbSQL = glbSQL & " and year(dtCompetencia) =" & Year(sCompetenciaRescisao)
        glbSQL = glbSQL & " and tpCalculo = 1))"

        glbSQL = glbSQL & " and cdVerba =" & cdverba

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma) Then
            iMaiorCodigo = 0

            ' Counts rows with a nonzero vlMensal, not distinct months, so several rows in one
            ' month each add to the count.
            Do While Not glbSnapShot.EOF
                If glbSnapShot("vlMensal").Value <> 0 Then
                    iMaiorCodigo = iMaiorCodigo + 1
                End If

                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

            ' More than five counted rows gives "1"; five or fewer, or a failed query, gives "2".
            If iMaiorCodigo > 5 Then
                glbItemSelect = glbItemSelect & "@" & "1"
            Else
                glbItemSelect = glbItemSelect & "@" & "2"
            End If
        Else
            glbItemSelect = glbItemSelect & "@" & "2"
        End If

        ' Matches the termination record on the exact reference date. When glbDtRef was used
        ' instead of a termination date, a row matches only if its dtRescisao equals that date.
        glbSQL = "Select * FROM HistoricoRescisao Where (cdmatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and sqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") and dtRescisao = #" & VB6Methods.Format6(sCompetenciaRescisao, "mm/dd/yyyy", 0, 0) & "#"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_SnapShot, glbPlataforma) Then
            iMaiorCodigo = 0

            If Not glbSnapShot.EOF Then
                ' "I" in tpAvisoPrevio gives "1". Any other value, a missing row or a failed query
                ' gives "2".
                If glbSnapShot("tpAvisoPrevio").Value = "I" Then
                    glbItemSelect = glbItemSelect & "@" & "1"
                Else
                    glbItemSelect = glbItemSelect & "@" & "2"
                End If
            Else
                glbItemSelect = glbItemSelect & "@" & "2"
            End If

            glbSnapShot.Close()
        Else
            glbItemSelect = glbItemSelect & "@" & "2"
        End If

        ' The eleventh item, the verba code 2200, fills cdVerbaSalario.
        glbItemSelect = glbItemSelect & "@" & CStr(cdverba)
    End Sub

End Module
