' Helpers for the DIRF generation controller that work out display values for the current layout
' field. The current field is the glfTabPosicaoCampo entry at index glfX, and the values come from
' the selected employee row in snpSelecao. funProcuraHorario decodes a scale's week pattern into
' shared glf fields for the daily time, the weekly time and the weekly rest day.
' funVerificaChaveEstrangeira turns a code into related text through a lookup described in
' CampoBaseDadosDirf, and funVerificaLogradouro uses it for numeric street codes.
' MontaArrayDeducoesIRRF loads monthly dependent deduction values for glfAnoBase. These routines
' read glfX and snpSelecao, so both must point at the intended field and employee first, and each
' recordset opened here is closed in a Finally block.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUTabela
Imports SULibrary.modSUInput
Imports SULibrary.modSUTexto
Imports SULibrary.modSUMensagem
Imports GP
Imports GP.modRotinas
Imports GP.modComum
Imports System.Security.Cryptography

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

#Region "Funções Privadas"

    ''' <summary>
    ''' Builds the schedule text for layout fields 183 and 193 from the Escala pattern and the
    ''' Horario table; on the normal paths it returns glfHorarioDiario and leaves the other texts in
    ''' the shared fields.
    ''' </summary>
    Private Function funProcuraHorario()
        Dim sql As String
        Dim rst As VBLibrary.DAORecordset
        Dim rstHorario As VBLibrary.DAORecordset
        Dim inti1 As Short
        Dim intj As Short
        Dim intk As Short
        Dim intHE As Short
        Dim intH2 As Short
        Dim intH3 As Short
        Dim intI3 As Short

        ' Cleared first so that a missing scale or an early exit leaves empty text rather than
        ' values from the previous call.
        glfHorarioDiario = ""
        glfHorarioSemanal = ""
        glfDescansoSemanal = ""
        glfTextoHorarioSemanal = ""

        ' Field 183 looks up the work scale and field 193 the rest scale, both taken from the
        ' current snpSelecao row.
        If glfTabPosicaoCampo(glfX).nrCampoBoletim = 183 Then
            sql = "SELECT * FROM Escala WHERE cdEscala = " & snpSelecao("cdEscalaTrabalho").Value
        ElseIf glfTabPosicaoCampo(glfX).nrCampoBoletim = 193 Then
            sql = "SELECT * FROM Escala WHERE cdEscala = " & snpSelecao("cdEscalaRepouso").Value
        End If

        If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSSnapShot, glbPlataforma, rst) Then
            Try
                '1 - Horário diário
                If Not rst.EOF Then 'Se não existe escala retorna
                    ' The whole Horario table is opened once so FindFirst can position it on any
                    ' schedule code found in the pattern.
                    sql = "Select * from Horario"
                    If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSSnapShot, glbPlataforma, rstHorario) Then
                        Try
                            ' Only seven-day scales are decoded; any other cycle length is
                            ' reported as "Conforme escala" plus the work scale code, even for
                            ' field 193.
                            If rst("NrDias").Value <> 7 Then
                                'Escala 12 por 36, 12 por 24
                                glfHorarioDiario = "Conforme escala " & snpSelecao("cdEscalaTrabalho").Value
                                funProcuraHorario = glfHorarioDiario
                                Exit Function
                            End If
                            'Verifica escala semanal
                            '---------------------------------------
                            intj = 0 'Contador para 1
                            intk = 0 'Contador para 2
                            intH2 = 0 'Cdhorario para 1
                            intH3 = 0 'Cdhorario para 2
                            ' dsConteudo holds one 33-character block per day: the first character
                            ' is the day type and the next four are the schedule code. Day 1 reads
                            ' its type at position 1 and its code at 2-5; day 2 reads them at 34
                            ' and 35-38.
                            For inti1 = 1 To 7
                                ' Only days of type C or T count as working days. Up to two
                                ' distinct schedule codes are tracked: intH2 and intH3 hold the
                                ' codes, and intj and intk count the days that use each one.
                                If Mid(rst("dsConteudo").Value, inti1 * 33 - 32, 1) = "C" Or Mid(rst("dsConteudo").Value, inti1 * 33 - 32, 1) = "T" Then
                                    If intH2 = Val(Mid(rst("dsConteudo").Value, inti1 * 33 - 31, 4)) Then
                                        intj = intj + 1
                                    ElseIf intH3 = Val(Mid(rst("dsConteudo").Value, inti1 * 33 - 31, 4)) Then
                                        intk = intk + 1
                                    ElseIf intH2 = 0 Then
                                        intH2 = Val(Mid(rst("dsConteudo").Value, inti1 * 33 - 31, 4))
                                        intj = 1
                                    ElseIf intH3 = 0 Then
                                        intH3 = Val(Mid(rst("dsConteudo").Value, inti1 * 33 - 31, 4))
                                        intk = 1
                                    Else
                                        ' A third distinct schedule code cannot be described as a
                                        ' daily plus a weekly time, so the scale code is reported
                                        ' instead.
                                        glfHorarioDiario = "Conforme escala " & snpSelecao("cdEscalaTrabalho").Value
                                        Exit Function
                                    End If
                                End If
                            Next inti1
                            ' A single code covers every working day, so its entry, interval
                            ' start, interval end and exit are joined with spaces, each in the
                            ' 00:00 mask.
                            If intH3 = 0 Then
                                rstHorario.FindFirst("cdHorario = " & intH2)
                                glfHorarioDiario = VB6Methods.Format6(rstHorario("HrEntrada").Value, "00:00", 0, 0) & " "
                                glfHorarioDiario = glfHorarioDiario & VB6Methods.Format6(rstHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " "
                                glfHorarioDiario = glfHorarioDiario & VB6Methods.Format6(rstHorario("HrFimIntervalo").Value, "00:00", 0, 0) & " "
                                glfHorarioDiario = glfHorarioDiario & VB6Methods.Format6(rstHorario("hrSaida").Value, "00:00", 0, 0)
                            ElseIf intj = 1 Or intk = 1 Then
                                ' With two codes, the one used on exactly one day is the weekly
                                ' exception and the other is the daily time. Example:
                                ' Monday-Friday on code 10 and Saturday on code 20 gives intj = 5
                                ' and intk = 1. Code 10 then fills glfHorarioDiario and code 20
                                ' fills glfHorarioSemanal.
                                If intk = 1 Then
                                    rstHorario.FindFirst("cdHorario = " & intH2)
                                Else
                                    rstHorario.FindFirst("cdHorario = " & intH3)
                                End If
                                glfHorarioDiario = VB6Methods.Format6(rstHorario("HrEntrada").Value, "00:00", 0, 0) & " "
                                glfHorarioDiario = glfHorarioDiario & VB6Methods.Format6(rstHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " "
                                glfHorarioDiario = glfHorarioDiario & VB6Methods.Format6(rstHorario("HrFimIntervalo").Value, "00:00", 0, 0) & " "
                                glfHorarioDiario = glfHorarioDiario & VB6Methods.Format6(rstHorario("hrSaida").Value, "00:00", 0, 0)
                                If intj = 1 Then
                                    rstHorario.FindFirst("cdHorario = " & intH2)
                                Else
                                    rstHorario.FindFirst("cdHorario = " & intH3)
                                End If
                                glfHorarioSemanal = VB6Methods.Format6(rstHorario("HrEntrada").Value, "00:00", 0, 0) & " "
                                glfHorarioSemanal = glfHorarioSemanal & VB6Methods.Format6(rstHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " "
                                glfHorarioSemanal = glfHorarioSemanal & VB6Methods.Format6(rstHorario("HrFimIntervalo").Value, "00:00", 0, 0) & " "
                                glfHorarioSemanal = glfHorarioSemanal & VB6Methods.Format6(rstHorario("hrSaida").Value, "00:00", 0, 0)
                                'Texto do horário da DIRF
                                For inti1 = 1 To 7
                                    ' rstHorario is still positioned on the weekly schedule, so
                                    ' this finds the first pattern day that uses it. inti1 keeps
                                    ' that day's position for the weekday lookup.
                                    If rstHorario("cdHorario").Value = Val(Mid(rst("dsConteudo").Value, inti1 * 33 - 31, 4)) Then
                                        Exit For
                                    End If
                                Next
                                intI3 = diasemanaescala(Now, inti1, 7)
                                ' Weekday names are packed in 7-character slices, so day n starts
                                ' at n*7-6. After Trim, 1 gives DOMINGO, 2 gives SEGUNDA and 7
                                ' gives SÁBADO.
                                glfTextoHorarioSemanal = "Horário de " & Trim(Mid("DOMINGOSEGUNDATERÇA  QUARTA QUINTA SEXTA  SÁBADO ", intI3 * 7 - 6, 7)) & ":"

                            Else
                                ' Two codes that each cover more than one day, such as three and
                                ' three, fall back to the scale code.
                                glfHorarioDiario = "Conforme escala " & snpSelecao("cdEscalaTrabalho").Value
                            End If
                            'Verifica o descanso semanal
                            '---------------------------
                            intHE = 0
                            ' Rest days are those of type R. A single rest day is named by its
                            ' weekday. A second one replaces that name with "Escala " plus the
                            ' work scale code and stops the scan.
                            For inti1 = 1 To 7
                                If Mid(rst("dsConteudo").Value, inti1 * 33 - 32, 1) = "R" Then
                                    If intHE >= 1 Then
                                        glfDescansoSemanal = "Escala " & snpSelecao("cdEscalaTrabalho").Value
                                        Exit For
                                    Else
                                        intHE = intHE + 1
                                        intI3 = diasemanaescala(Now, inti1, 7)
                                        glfDescansoSemanal = Trim(Mid("DOMINGOSEGUNDATERÇA  QUARTA QUINTA SEXTA  SÁBADO ", intI3 * 7 - 6, 7))
                                    End If
                                End If
                            Next inti1
                            funProcuraHorario = glfHorarioDiario
                            Exit Function
                        Finally
                            rstHorario.Close()
                        End Try
                    End If
                End If
            Finally
                rst.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Resolves a code for the current field to a text column of another table, as configured by
    ''' the CampoBaseDadosDirf row named in nrChaveEstrangeira. It returns the value found, or "Não
    ''' Cadastrado !!!" when no row matches, or "Não Informado !!!" when no filter could be built.
    ''' It returns nothing when the configuration row is missing or a query fails.
    ''' </summary>
    Private Function funVerificaChaveEstrangeira(ByVal parCampo As String) As String

        Dim rstChaveEstrangeira As VBLibrary.DAORecordset
        Dim sqlChaveEstrangeira As String
        Dim SQL As String
        Dim strWhere As String
        Dim rstAux As VBLibrary.DAORecordset
        Dim strAux As String
        Dim strAux2 As String
        Dim strAux3 As String
        Dim strArgumento As String

        strWhere = ""
        sqlChaveEstrangeira = "SELECT * "
        sqlChaveEstrangeira = sqlChaveEstrangeira & "FROM CampoBaseDadosDirf "
        sqlChaveEstrangeira = sqlChaveEstrangeira & "WHERE CampoBaseDadosDirf.cdCampo = " & glfTabPosicaoCampo(glfX).nrChaveEstrangeira

        If supCreateRecordset(sqlChaveEstrangeira, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSSnapShot, glbPlataforma, rstChaveEstrangeira) Then
            Try
                If rstChaveEstrangeira.EOF Then
                    rstChaveEstrangeira.Close()
                    Exit Function
                End If

                ' glbItemSelect is the shared buffer that supRetiraRetorno works on, so it is
                ' reset before being reused below.
                glbItemSelect = ""

                SQL = String.Format("SELECT {0} FROM {1}", Trim(rstChaveEstrangeira("nmCampo").Value), Trim(rstChaveEstrangeira("nmTabela").Value))

                ' Without dsCamposSql the filter compares the field's identifying column with
                ' parCampo. Type A values are wrapped in double quotes with any inner quotes
                ' doubled; other types are inserted as they are.
                If IsNullOrEmpty(rstChaveEstrangeira("dsCamposSql").Value) Then
                    SQL = SQL & " WHERE " & Trim(glfTabPosicaoCampo(glfX).dsIdentificacaoCampo)

                    If glfTabPosicaoCampo(glfX).tpCampo = "A" Then
                        SQL = SQL & "= " & Chr(34) & Replace(parCampo, Chr(34), Chr(34) & Chr(34)) & Chr(34)
                    Else
                        SQL = SQL & " = " & parCampo
                    End If
                Else
                    ' dsCamposSql lists the lookup table's key columns. strArgumento lists, in the
                    ' same order, the snpSelecao columns that supply their values, and the two
                    ' lists are consumed in step.
                    strAux = rstChaveEstrangeira("dsCamposSql").Value

                    If glfTabPosicaoCampo(glfX).dsArgumento = "" Then
                        strArgumento = Trim(glfTabPosicaoCampo(glfX).dsIdentificacaoCampo)
                    Else
                        strArgumento = glfTabPosicaoCampo(glfX).dsArgumento
                    End If

                    strAux2 = ""
                    strWhere = " WHERE "
                    Do While strAux <> ""
                        If strAux2 <> "" Then
                            strWhere = strWhere & " and "
                        End If

                        ' The code takes supRetiraRetorno's return as the next item and reads
                        ' glbItemSelect back as the remaining list. The loop ends once that list
                        ' is empty.
                        glbItemSelect = strAux

                        strAux2 = supRetiraRetorno()
                        strAux = glbItemSelect

                        glbItemSelect = strArgumento
                        strAux3 = supRetiraRetorno()
                        strArgumento = glbItemSelect

                        ' Keys whose source value is null are left out of the filter rather than
                        ' compared with null.
                        If Not IsNull(snpSelecao(strAux3).Value) Then
                            strWhere = strWhere & strAux2 & " = "

                            If glfTabPosicaoCampo(glfX).tpCampo = "A" Then
                                strWhere = strWhere & Chr(34) & Replace(CStr(snpSelecao(strAux3).Value), Chr(34), Chr(34) & Chr(34)) & Chr(34)
                            Else
                                strWhere = strWhere & snpSelecao(strAux3).Value
                            End If
                        End If
                    Loop
                End If

                ' If strWhere is still " WHERE ", the list gave no usable value. In the
                ' single-comparison branch strWhere stays empty, so the filter already built is
                ' used as is.
                If strWhere <> " WHERE " Then
                    SQL = SQL & strWhere

                    ' NmBanco picks the database: "GP" queries the company database, and any other
                    ' value queries the general one.
                    If rstChaveEstrangeira("NmBanco").Value = "GP" Then
                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSSnapShot, glbPlataforma, rstAux) Then
                            rstChaveEstrangeira.Close()
                            Exit Function
                        End If

                    Else
                        If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, vbRSSnapShot, glbPlataforma, rstAux) Then
                            rstChaveEstrangeira.Close()
                            Exit Function
                        End If
                    End If

                    Try
                        If Not rstAux.EOF Then
                            ' The result is the nmCampo column of the first matching row.
                            funVerificaChaveEstrangeira = rstAux(Trim(rstChaveEstrangeira("nmCampo").Value)).Value
                        Else
                            funVerificaChaveEstrangeira = "Não Cadastrado !!!"
                        End If
                    Finally
                        rstAux.Close()
                    End Try
                Else
                    funVerificaChaveEstrangeira = "Não Informado !!!"
                End If
            Finally
                rstChaveEstrangeira.Close()
            End Try
        End If
    End Function


    ''' <summary>
    ''' A street value that reads as a nonzero number, such as Val("15") = 15, is treated as a code
    ''' and resolved through funVerificaChaveEstrangeira. Text such as "Rua A" gives Val 0, so the
    ''' employee's EnderecoPessoa address is used instead. An empty string is returned when there is
    ''' no address or the query fails.
    ''' </summary>
    Private Function funVerificaLogradouro(ByVal parLogradouro As String) As String
        Dim rstEnderecoPessoa As VBLibrary.DAORecordset


        If Val(parLogradouro) <> 0 Then
            funVerificaLogradouro = funVerificaChaveEstrangeira(parLogradouro)

        Else
            If supCreateRecordset(String.Format("SELECT * 
            FROM EnderecoPessoa 
            WHERE cdPessoa = {0}", snpSelecao("Funcionario.cdPessoa").Value), 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSSnapShot, glbPlataforma, rstEnderecoPessoa) Then

                Try
                    ' Only the first EnderecoPessoa row is used when a person has several.
                    If Not rstEnderecoPessoa.EOF Then
                        funVerificaLogradouro = rstEnderecoPessoa("dsEndereco").Value
                        Exit Function
                    End If
                Finally
                    rstEnderecoPessoa.Close()
                End Try

                funVerificaLogradouro = ""
            Else
                funVerificaLogradouro = ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills glfArrayDeducoes with the IR table's dependent deduction value for each month of
    ''' glfAnoBase.
    ''' </summary>
    Private Sub MontaArrayDeducoesIRRF()

        Dim strSQL As String

        Dim snpIR As VBLibrary.DAORecordset



        strSQL = "SELECT MONTH(dtReferencia) AS Mes, vlDependente FROM IR WHERE YEAR(dtReferencia) = " & glfAnoBase

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSSnapShot, glbPlataforma, snpIR) Then

            Try
                ' ReDim gives indices 0 to 12, so month numbers 1-12 index the array directly.
                ' Slot 0 and months without a row keep the default value, and the array is rebuilt
                ' only when the query opens.
                ReDim glfArrayDeducoes(12)

                Do While snpIR.EOF = False
                    ' If a month has several IR rows, the last one read overwrites the earlier
                    ' ones.
                    glfArrayDeducoes(snpIR("Mes").Value) = snpIR("vlDependente").Value
                    snpIR.MoveNext()
                Loop

            Finally
                snpIR.Close()
            End Try

        End If


    End Sub


#End Region

End Class
