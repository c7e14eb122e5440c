' Shared payroll routines that load a report's stored print settings into the report configuration
' form, record the monthly rollover interruption point, store a person's intranet logon, and
' derive and save a payslip web password. Each routine builds SQL in the global glbSQL or a local
' string and runs it through supCreateRecordset, treating a return of 0 as success; reads use mode
' 2 and writes use mode 4. The two payslip password routines both reuse the shared snpWork
' recordset for their lookups.
Imports GP
Imports GARMETIX.GP.Utils
Imports GP.modComum
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFUNCOES
Imports SULibrary.modSUGERENCIA
Imports SULibrary.modSUSTRING
Imports SULibrary.modSUMBOX
Imports SULibrary.modSUMDI
Imports SULibrary.modSUFORMS
Imports SULibrary.modSUCONTROLES
Imports SULibrary.modSUFILE
Imports SULibrary.modSUHELP
Imports SULibrary.modSUCAD_ARVORE
Imports SULibrary.modSUCOMBO
Imports SULibrary.modSUDATA
Imports SULibrary.modSUGRID
Imports SULibrary.modSUTOOLBAR
Imports SULibrary.modSUSTATUSBAR
Imports SULibrary.modSUTOOLTIP
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUTRANSACTION
Imports SULibrary.modSUBARRA_PROGRESSO
Imports SULibrary.modSUCABECALHO_RELATORIO
Imports SULibrary.modSUVASCULHAR
Imports SULibrary.modSUMASK
Partial Public Module modGPLIB


    ''' <summary>
    ''' Turns a number held as text into invariant-culture form so it can be spliced into SQL; CDec
    ''' reads by the current culture, so under a comma-decimal locale "1,5" becomes "1.5".
    ''' Non-numeric text makes CDec throw.
    ''' </summary>
    Private Function NumeroSql(ByVal valor As String) As String
        Return CDec(valor).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads the stored settings of report parcdRelatorio and pushes them into the report
    ''' configuration form; a passed file name overrides the stored one and a non-empty parTag is
    ''' placed on the form's Tag.
    ''' </summary>
    Public Sub sugRedefineParametrosRelatorio(ByVal parcdRelatorio As Short, _
                                              Optional ByVal parDsNomeArquivo As String = "", _
                                              Optional ByVal parTag As String = "")

        On Error GoTo TrataErro

        Dim inOrientacao As Short
        Dim Copias As Short
        Dim inSaidaPadrao As Short
        Dim dsNomeArquivo As String
        Dim inAcentuacao As Short
        Dim sgOrigem As String
        Dim inCopias As Short

        glbSQL = "SELECT inOrientacao, nrCopias Copias, inSaidaPadrao, dsNomeArquivo, inAcentuacao "
        glbSQL = glbSQL & "FROM ParametrosRelatorio WHERE cdRelatorio = " & parcdRelatorio

        ' A nonzero return skips everything without a message; an empty result warns and stops.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) = 0 Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Relatório não encontrado.", 48)
                Exit Sub
            End If

            ' Null columns fall back to defaults: orientation 0, one copy, output 2, accent
            ' setting 0.
            If IsNull(glbSnapShot.Item("inOrientacao").Value) Then
                inOrientacao = 0
            Else
                inOrientacao = glbSnapShot.Item("inOrientacao").Value
            End If

            If IsNull(glbSnapShot.Item("Copias").Value) Then
                Copias = 1
            Else
                Copias = glbSnapShot.Item("Copias").Value
            End If

            If IsNull(glbSnapShot.Item("inSaidaPadrao").Value) Then
                inSaidaPadrao = 2
            Else
                inSaidaPadrao = glbSnapShot.Item("inSaidaPadrao").Value
            End If

            If IsNull(glbSnapShot.Item("inAcentuacao").Value) Then
                inAcentuacao = 0
            Else
                inAcentuacao = glbSnapShot.Item("inAcentuacao").Value
            End If

            sgOrigem = "C"
            ' Fixed values for supParametrosConfiguracaoRelatorio: origin "C" and -1 in the
            ' inCopias slot, next to the real copy count in Copias.
            inCopias = -1
            ' IIf evaluates both branches, so the stored column is read even when a name is
            ' passed; only an empty parDsNomeArquivo selects the stored value.
            dsNomeArquivo = IIf(parDsNomeArquivo = "", glbSnapShot.Item("dsNomeArquivo").Value, parDsNomeArquivo)

            supParametrosConfiguracaoRelatorio(sgOrigem, inSaidaPadrao, dsNomeArquivo, inAcentuacao, inCopias, Copias)

            If parTag <> "" Then
                frmConfiguracoesRelatorio.Tag = parTag
            End If

            ' Only 1 and 2 set an option button; any other value, including the null default 0,
            ' leaves the form's current choice.
            If inOrientacao = 1 Then
                frmConfiguracoesRelatorio.optImprimeRetrato.Value = True
            ElseIf inOrientacao = 2 Then
                frmConfiguracoesRelatorio.optImprimePaisagem.Value = True
            End If

        End If

        Exit Sub

TrataErro:
        ' Any runtime error is shown translated with icon code 16 and the routine ends.
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

    ''' <summary>
    ''' Writes parIndice as the interruption point on every row of SegurancaVerba in the company
    ''' database, since there is no WHERE clause; returns True only when the call reports 0, and an
    ''' exception returns False.
    ''' </summary>
    Public Function ViradaMensal_Grava_Interrupcao(parIndice As Short) As Boolean
        Try
            ViradaMensal_Grava_Interrupcao = False
            glbSQL = "Update SegurancaVerba set inPontoInterrupcao = " & parIndice
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = 0 Then
                ViradaMensal_Grava_Interrupcao = True
            End If
        Catch ex As Exception
            ViradaMensal_Grava_Interrupcao = False
        End Try
    End Function


    ''' <summary>
    ''' Stores logon as the person's intranet logon, doubling quote characters through
    ''' supDuplicaAspas because the value is wrapped in double quotes; a failed update is ignored.
    ''' </summary>
    Public Function GravaLogonPessoa(cdPessoa As Double, logon As String)
        glbSQL = "UPDATE Pessoa set dsLogonIntranet = """ & supDuplicaAspas(logon) & """"
        glbSQL = glbSQL & " Where cdPessoa = " & cdPessoa
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) <> 0 Then
            'Nao faz nada
        End If
    End Function

    ''' <summary>
    ''' Builds a payslip web password for one employee contract by joining substrings of the
    ''' employee's own data as listed in SenhaContraChequeCriterio. Returns Nothing when a query
    ''' fails, the registration is not numeric, the employee is not found, the contract is not
    ''' linked to glbCdEmpresa, or the built text cleans to empty.
    ''' </summary>
    Public Function RetornaSenhaContraChequeWeb(cdMatricula As String, Sqcontrato As Short) As String

        Dim glbSNPDADOSPESSOA As VBLibrary.DAORecordset = Nothing
        Dim glbSNPCDCAMPO As VBLibrary.DAORecordset = Nothing
        Dim glbSNPSENHACONTRACHEQUEWEB As VBLibrary.DAORecordset = Nothing
        Dim dsFormula As String = ""
        Dim dsSenha As String = ""
        Dim AnoMes As String = ""
        Dim inTipoParametro As String = ""

        ' Each criterion names a field (nmCampo), a 1-based start position (nrInicio) and a length
        ' (nrBytes), applied with Mid.
        glbSQL = "SELECT SenhaContraChequeCriterio.cdCampo, campoBaseDadosGerador.nmCampo,"
        'Alteraçao: Adicao dos criterios posicionais afim de validar uma senha multipla linguagem
        glbSQL = glbSQL & " SenhaContraChequeCriterio.nrInicio, SenhaContraChequeCriterio.nrBytes "

        glbSQL = glbSQL & " FROM SenhaContraChequeCriterio, campoBaseDadosGerador "
        glbSQL = glbSQL & " Where SenhaContraChequeCriterio.cdCampo = campoBaseDadosGerador.cdCampo"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, glbSNPSENHACONTRACHEQUEWEB) <> 0 Then
            Screen6.MousePointer = 0
            Exit Function
        End If

        ' Checked after the criteria query has run; NumeroSql below would throw on non-numeric
        ' text.
        If Not IsNumeric(cdMatricula) Then
            Screen6.MousePointer = 0
            Exit Function
        End If

        glbSQL = "Select Pessoa.*, Funcionario.* from Pessoa, Funcionario "
        glbSQL = glbSQL & " Where Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " AND (cdMatricula = " & NumeroSql(cdMatricula) & " AND " _
                            & "sqContrato = " & Sqcontrato & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, glbSNPDADOSPESSOA) <> 0 Then
            Screen6.MousePointer = 0
            Exit Function
        End If

        If Not glbSNPDADOSPESSOA.EOF Then
            'Poe os campos do criterio para montar a senha do contracheque web
            dsFormula = ""

            ' Confirms the contract belongs to glbCdEmpresa; only the row's existence matters, its
            ' columns are not read.
            glbSQL = "SELECT * FROM empresaMatricula"
            glbSQL = glbSQL & " Where cdEmpresa = " & glbCdEmpresa
            glbSQL = glbSQL & " And cdMatricula = " & glbSNPDADOSPESSOA.Item("cdMatricula").Value
            glbSQL = glbSQL & " And sqContrato = " & glbSNPDADOSPESSOA.Item("Sqcontrato").Value

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpWork) <> 0 Then
                Screen6.MousePointer = 0
                Exit Function
            Else
                If snpWork.EOF Then
                    snpWork.Close()
                    Screen6.MousePointer = 0
                    Exit Function
                End If
                snpWork.Close()
            End If

            ' Criteria rows are applied in the order the query returns them, and that order
            ' decides the password layout.
            Do While Not glbSNPSENHACONTRACHEQUEWEB.EOF
                'Procura o tipo do campo
                glbSQL = "Select tpCampo from CampoBaseDadosGerador"
                glbSQL = glbSQL & " Where cdCampo = " & glbSNPSENHACONTRACHEQUEWEB("cdCampo").Value

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, glbSNPCDCAMPO) <> 0 Then
                    Screen6.MousePointer = 0
                    Exit Function
                End If

                inTipoParametro = ""
                If Not glbSNPCDCAMPO.EOF Then
                    inTipoParametro = glbSNPCDCAMPO.Item("tpCampo").Value
                End If
                glbSNPCDCAMPO.Close()

                ' A dotted name such as Tabela.campo uses only the text after the dot as the
                ' column in the joined person recordset.
                If InStr(glbSNPSENHACONTRACHEQUEWEB("nmCampo").Value, ".") > 0 Then 'Cd Campo da Tabela Secundaria
                    dsFormula = dsFormula & Mid(glbSNPDADOSPESSOA.Item(Mid(glbSNPSENHACONTRACHEQUEWEB("nmCampo").Value, InStr(glbSNPSENHACONTRACHEQUEWEB("nmCampo").Value, ".") + 1, Len(glbSNPSENHACONTRACHEQUEWEB("nmCampo").Value))).Value, glbSNPSENHACONTRACHEQUEWEB("nrInicio").Value, glbSNPSENHACONTRACHEQUEWEB("nrBytes").Value)

                ElseIf UCase(inTipoParametro) = "Y" And IsDate(glbSNPDADOSPESSOA.Item(glbSNPSENHACONTRACHEQUEWEB("nmCampo").Value).Value) Then
                    ' Type Y with a date value contributes the four-digit year, then cut by start
                    ' and length.
                    AnoMes = DatePart("yyyy", glbSNPDADOSPESSOA.Item(glbSNPSENHACONTRACHEQUEWEB.Item("nmCampo")).Value)
                    dsFormula = dsFormula & Mid(AnoMes, glbSNPSENHACONTRACHEQUEWEB.Item("nrInicio").Value, glbSNPSENHACONTRACHEQUEWEB.Item("nrBytes").Value)

                ElseIf UCase(inTipoParametro) = "M" And IsDate(glbSNPDADOSPESSOA.Item(glbSNPSENHACONTRACHEQUEWEB.Item("nmCampo").Value).Value) Then
                    ' Type M adds the month number without padding, so months 1 to 9 are one
                    ' character and a length of 2 still yields one.
                    AnoMes = DatePart("m", glbSNPDADOSPESSOA.Item(glbSNPSENHACONTRACHEQUEWEB.Item("nmCampo").Value).Value)
                    dsFormula = dsFormula & Mid(AnoMes, glbSNPSENHACONTRACHEQUEWEB.Item("nrInicio").Value, glbSNPSENHACONTRACHEQUEWEB.Item("nrBytes").Value)

                ElseIf glbSNPSENHACONTRACHEQUEWEB.Item("cdCampo").Value = 13 Then
                    ' Field code 13 is padded to eleven digits with leading zeros before cutting,
                    ' so 1234 becomes 00000001234 and start 1, length 3 gives "000".
                    dsFormula = dsFormula & Mid(Format(glbSNPDADOSPESSOA.Item(glbSNPSENHACONTRACHEQUEWEB.Item("nmCampo").Value).Value, "00000000000"), glbSNPSENHACONTRACHEQUEWEB.Item("nrInicio").Value, glbSNPSENHACONTRACHEQUEWEB.Item("nrBytes").Value)

                Else
                    dsFormula = dsFormula & Mid(glbSNPDADOSPESSOA.Item(glbSNPSENHACONTRACHEQUEWEB.Item("nmCampo").Value).Value, glbSNPSENHACONTRACHEQUEWEB.Item("nrInicio").Value, glbSNPSENHACONTRACHEQUEWEB.Item("nrBytes").Value)
                End If

                glbSNPSENHACONTRACHEQUEWEB.MoveNext()
            Loop

            glbSNPSENHACONTRACHEQUEWEB.MoveFirst()

            ' TiraEnter works on the global glbParametro, so the text is routed through it and
            ' read back.
            glbParametro = dsFormula
            Call TiraEnter()
            dsFormula = glbParametro

            dsSenha = dsFormula
            ' The cleaned text decides the result; an empty string leaves the return value
            ' Nothing.
            dsSenha = LimpaString(dsSenha)

            If dsSenha <> "" Then
                RetornaSenhaContraChequeWeb = dsSenha
            End If

        End If

        glbSNPDADOSPESSOA.Close()
        glbSNPSENHACONTRACHEQUEWEB.Close()

    End Function


    ''' <summary>
    ''' Saves a payslip password for a contract and logon: updates the row matched by company,
    ''' registration, contract and logon, or inserts one with the passphrase, then puts this logon
    ''' on the SenhaContraCheque rows of every contract of the person in that company. Returns
    ''' "Senha regravada" or "Senha gravada".
    ''' </summary>
    Public Function SenhaContraChequeGrava(parEmpresa As String, parPessoa As String, parMatricula As String, parContrato As String, parSenha As String, parUsuario As String, parFrase As String) As String

        Dim sql As String = ""

        On Error GoTo TrataErro

        ' Busy pointer 11 is reset to 0 on the full success path and in error case 2.
        Screen6.MousePointer = 11

        ' Numeric keys go through NumeroSql, which throws on non-numeric text and lands in
        ' TrataErro; text values get single quotes doubled.
        parEmpresa = NumeroSql(parEmpresa)
        parPessoa = NumeroSql(parPessoa)
        parMatricula = NumeroSql(parMatricula)
        parContrato = NumeroSql(parContrato)

        parSenha = Replace(parSenha, "'", "''")
        parUsuario = Replace(parUsuario, "'", "''")
        parFrase = Replace(parFrase, "'", "''")

        sql = "Select * from SenhaContraCheque where cdEmpresa = " & parEmpresa & " and cdMatricula = " & parMatricula & " and sqContrato = " & parContrato & " and dsLogonIntranet = '" & parUsuario & "'"

        If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpWork) <> 0 Then
            Exit Function
        End If

        ' An existing row only has its password changed; dsFrase is written only on insert.
        If Not snpWork.EOF Then
            sql = "UPDATE SenhaContraCheque set dsSenha = '" & parSenha & "'"
            sql = sql & " Where cdEmpresa = " & parEmpresa & " and cdMatricula = " & parMatricula & " and sqContrato = " & parContrato & " and dsLogonIntranet = '" & parUsuario & "'"

            If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) <> 0 Then
                supRollBack()
            End If
            SenhaContraChequeGrava = "Senha regravada"
        Else
            sql = "INSERT INTO SenhaContraCheque (cdEmpresa, cdMatricula, sqContrato, dsSenha, dsLogonIntranet, dsFrase) "
            sql = sql & "VALUES (" & parEmpresa & "," & parMatricula & "," & parContrato & ",'" & parSenha & "','" & parUsuario & "','" & parFrase & "')"

            If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) <> 0 Then
                supRollBack()
            End If
            SenhaContraChequeGrava = "Senha gravada"
        End If

        snpWork.Close()

        ' Second phase: every contract of the person in this company receives the logon, so one
        ' logon covers all of them.
        sql = "Select * from EmpresaMatricula where cdEmpresa = " & parEmpresa & " and cdPessoa = " & parPessoa
        If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpWork) <> 0 Then
            Exit Function
        End If


        While Not snpWork.EOF
            sql = "UPDATE SenhaContraCheque set dsLogonIntranet = '" & parUsuario & "'"
            sql = sql & " Where cdEmpresa = " & snpWork.Item("cdEmpresa").Value & " and cdMatricula = " & snpWork.Item("cdMatricula").Value & " and sqContrato = " & snpWork.Item("Sqcontrato").Value

            If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) <> 0 Then
                supRollBack()
            End If
            snpWork.MoveNext()
        End While
        snpWork.Close()
        Screen6.MousePointer = 0
        Exit Function

TrataErro:
        ' supVerificaErro decides the outcome: 1 retries the failing statement, 2 clears forms and
        ' restores the pointer.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
                supLimpaForm(Nothing)
                Screen6.MousePointer = 0
        End Select


    End Function

End Module
