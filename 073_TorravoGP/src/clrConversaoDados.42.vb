' Validates two month/year fields and supplies lookup and conversion helpers that map raw record
' values onto payroll tables. The Leave handlers turn each mm/yyyy entry into a date by putting
' day 01 in front, and the end field must not come before the start field. The lookups rebuild a
' full registration number by appending a modulo-10 or modulo-11 check digit, then query
' Funcionario, Pessoa or schedule tables through supCreateRecordset. ProcuraCdPessoa,
' ProcuraCdPessoaDep and VerificaDiasPerdeAusencia read and close the shared glbSnapShot, and the
' lookups leave their results in class fields such as LocMatriculaAux, locDigito and
' locCdPessoaDep.
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Checks the end competence field when focus leaves it, returning focus to the field through
    ''' supVoltaCampo on any failure so the user must correct it before moving on.
    ''' </summary>
    Sub mskDataAte_Leave()
        Try
            If Not supValidaCampo(mskDataAte) Then
                Exit Sub
            End If

            If mskDataAte.Text <> "" Then
                ' The field holds only month and year, so day 01 is added in front to make a full
                ' date for IsDate6.
                If Not IsDate6("01/" & mskDataAte.FormattedText) Then
                    supSMsgBox("Data de Competência inválida " & mskDataAte.Text & ".", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDataAte)
                    Exit Sub
                End If
                ' Both sides are built as yyyy/mm/dd strings, so plain string comparison orders
                ' them by date; for example 03/2024 against 11/2023 compares "2024/03/01" with
                ' "2023/11/01" and passes.
                If Format6("01/" & mskDataAte.FormattedText, "yyyy/mm/dd") < Format6("01/" & mskDataDe.FormattedText, "yyyy/mm/dd") Then
                    supSMsgBox("Data Ate menor que Data De " & mskDataAte.Text & ".", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDataAte)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the start competence field: the generic field rule, then supValidaData, then the same
    ''' day-01 date test as the end field; ordering against the end date is checked only when the
    ''' end field is left.
    ''' </summary>
    Public Sub mskDataDe_Leave()

        Try

            Dim mskTmp As ISUMask

            If Not supValidaCampo(mskDataDe) Then Exit Sub
            ' supValidaData is called with the ISUMask variable rather than with the control
            ' itself.
            mskTmp = mskDataDe
            If Not modSULIB.supValidaData(mskTmp, Nothing) Then Exit Sub

            If mskDataDe.Text <> "" Then
                If Not IsDate6("01/" & mskDataDe.FormattedText) Then
                    supSMsgBox("Data de Competência inválida " & mskDataDe.Text & ".", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDataDe)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the cdPessoa of the employee with this registration and contract, or 0 when the
    ''' query fails or finds no row. PMatricula must convert with CInt, so it must be numeric and
    ''' within Integer range.
    ''' </summary>
    Private Function ProcuraCdPessoa(PMatricula, PContrato) As Integer
        ProcuraCdPessoa = 0
        PMatricula = CInt(PMatricula)
        ' LocCalcDig selects which check-digit rule completes the registration; the weights and
        ' remainder option come from locPesos and locInDVResto.
        If LocCalcDig = 10 Then
            locDigito = CalculaDigitoModulo10(CStr(Val(PMatricula)), locPesos, locInDVResto, 0)
        Else
            locDigito = CalculaDigitoModulo11(CStr(Val(PMatricula)), locPesos, locInDVResto, 0)
        End If
        ' Appends the digit as text, so 123 with digit 7 becomes 1237, which is what cdMatricula
        ' stores; the completed value is also kept in LocMatriculaAux for the caller.
        PMatricula = PMatricula & locDigito
        LocMatriculaAux = PMatricula
        ' Negating the supCreateRecordset result and comparing it with zero means the rows are
        ' read only when the call reports success.
        If (Not supCreateRecordset("select * from Funcionario " & _
                              " where cdMatricula = " & Val(PMatricula) & _
                              " and sqContrato = " & Val(PContrato) _
                              , 0 _
                              , glbDataBaseEmpresa _
                              , glbDatabaseEmpresaODBC _
                              , SULibrary.TipoRecordset.snpForwardOnly _
                              , glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                ProcuraCdPessoa = glbSnapShot!cdPessoa.Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Like ProcuraCdPessoa, but returns "cdPessoa@cdMatricula" so the caller can split out both
    ''' values, and "" when nothing is found or the second query fails.
    ''' </summary>
    Private Function ProcuraCdPessoaDep(PMatricula, PContrato) As String
        ProcuraCdPessoaDep = ""
        PMatricula = CInt(PMatricula)
        If LocCalcDig = 10 Then
            locDigito = CalculaDigitoModulo10(CStr(Val(PMatricula)), locPesos, locInDVResto, 0)
        Else
            locDigito = CalculaDigitoModulo11(CStr(Val(PMatricula)), locPesos, locInDVResto, 0)
        End If
        PMatricula = PMatricula & locDigito
        LocMatriculaAux = PMatricula
        If (Not supCreateRecordset("select Funcionario.cdPessoa, cdMatricula" & _
                              " from Funcionario " & _
                              " where cdMatricula = " & Val(PMatricula) & _
                              " and sqContrato =" & Val(PContrato) & _
                              " order by cdMatricula " _
                              , 0 _
                              , glbDataBaseEmpresa _
                              , glbDatabaseEmpresaODBC _
                              , SULibrary.TipoRecordset.snpForwardOnly _
                              , glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                ProcuraCdPessoaDep = glbSnapShot!cdPessoa.Value & "@" & glbSnapShot!cdMatricula.Value
            Else
                ' If the first rule's digit finds nobody, the other rule is tried. Its digit is
                ' computed from the already extended number and appended again, so 123 becomes
                ' 1237 and then, for a digit of 4, 12374.
                If LocCalcDig = 11 Then
                    locDigito = CalculaDigitoModulo10(CStr(Val(PMatricula)), locPesos, locInDVResto, 0)
                Else
                    locDigito = CalculaDigitoModulo11(CStr(Val(PMatricula)), locPesos, locInDVResto, 0)
                End If
                glbSnapShot.Close()
                PMatricula = PMatricula & locDigito
                LocMatriculaAux = PMatricula
                If (Not supCreateRecordset("select Funcionario.cdPessoa, cdMatricula" & _
                                      " from Funcionario " & _
                                      " where cdMatricula = " & Val(PMatricula) & _
                                      " and sqContrato =" & Val(PContrato) & _
                                      " order by cdMatricula " _
                                      , 0 _
                                      , glbDataBaseEmpresa _
                                      , glbDatabaseEmpresaODBC _
                                      , SULibrary.TipoRecordset.snpForwardOnly _
                                      , glbPlataforma)) <> 0 Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    ProcuraCdPessoaDep = glbSnapShot!cdPessoa.Value & "@" & glbSnapShot!cdMatricula.Value
                End If
            End If
            glbSnapShot.Close()
        End If

    End Function


    ''' <summary>
    ''' Returns -1 and stores the person code in locCdPessoaDep when a dependant Pessoa row carries
    ''' the clone key held in glbChaveClonePessoa, otherwise 0. It reads through its own local
    ''' recordset.
    ''' </summary>
    Private Function ProcuraClone() As Short
        ProcuraClone = 0
        ' Single quotes in the key are doubled so the value stays inside the SQL string literal.
        glbSQL = "SELECT * FROM Pessoa where cdClone ='" & Replace(CStr(glbChaveClonePessoa.Value), "'", "''") & "'"
        glbSQL = glbSQL & " and inDependente = -1"
        Dim locSnapShot As DAORecordset = Nothing
        If (Not supCreateRecordset(glbSQL _
                              , 0 _
                              , glbDataBaseEmpresa _
                              , glbDatabaseEmpresaODBC _
                              , SULibrary.TipoRecordset.snpForwardOnly _
                              , glbPlataforma, locSnapShot)) = 0 Then

            If Not locSnapShot.EOF Then
                ProcuraClone = -1
                locCdPessoaDep = locSnapShot!cdPessoa.Value
            End If
            locSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Turns a raw field into text for an SQL statement according to parTipo: V gives 0 when blank,
    ''' S gives a single space when blank, D gives Null or a #mm/dd/yyyy# literal, and T maps blank
    ''' or N to 0 and S to True. Any other value passes through unchanged.
    ''' </summary>
    Private Function TrataCampoNulo(ByRef parDado, parTipo)
        TrataCampoNulo = parDado

        Select Case parTipo
            Case "V" ' Valor
                If IsNull(parDado) Or Trim(parDado) = "" Then
                    TrataCampoNulo = 0
                End If

            Case "D" ' Data
                ' An all-zero date and the empty "##" and "#        #" patterns are treated like a
                ' missing date.
                If IsNull(parDado) Or Trim(parDado) = "" Or parDado = "00000000" Then
                    TrataCampoNulo = "Null"
                Else
                    If parDado = "##" Or parDado = "#        #" Then
                        TrataCampoNulo = "Null"
                    Else
                        ' Inserts slashes into a ddmmyyyy value and then reorders it month first,
                        ' so "25122023" becomes "#12/25/2023#"; the slashed form is also written
                        ' back to the caller's variable because parDado is ByRef.
                        parDado = Format6(parDado, "00/00/0000")
                        TrataCampoNulo = "#" & Format6(parDado, "mm/dd/yyyy") & "#"
                    End If
                End If

            Case "S" ' String
                If IsNull(parDado) Or Trim(parDado) = "" Then
                    TrataCampoNulo = " "
                End If

            Case "T" ' Teste
                If IsNull(parDado) Or Trim(parDado) = "" Or UCase(parDado) = "N" Then
                    TrataCampoNulo = 0
                Else
                    If UCase(parDado) = "S" Then
                        TrataCampoNulo = True
                    End If
                End If

        End Select

    End Function

    ''' <summary>
    ''' Cuts the number to PDecimais decimal places without rounding beyond the fourth place. It
    ''' relies on the comma being the decimal separator: 1234.56789 formats as "1.234,5679", the
    ''' comma is at position 6, and two decimals keep the first 8 characters, giving 1234.56.
    ''' </summary>
    Private Function TruncaDecimal(PValor, PDecimais) As Double
        TruncaDecimal = CDbl(Mid(Format6(PValor, "#,##0.0000"), 1, InStr(Format6(PValor, "#,##0.0000"), ",") + PDecimais))
    End Function

    ''' <summary>
    ''' Returns how many vacation days apply for a given number of absences under a vacation type,
    ''' or 0 when no band matches.
    ''' </summary>
    Private Function VerificaDiasPerdeAusencia(PtipoFerias, PFaltas) As Short

        VerificaDiasPerdeAusencia = 0

        locSQL = "select * from InstalacaoAusenciaFerias where CdTipoFerias =" & Val(PtipoFerias)

        If (Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa _
                          , glbDatabaseEmpresaODBC _
                          , SULibrary.TipoRecordset.snpForwardOnly _
                          , glbPlataforma)) <> 0 Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            Dim LocAusenciaInicio As Short
            LocAusenciaInicio = 0
            ' Each row's QtDiasAusencia is the upper bound of a band whose lower bound is the
            ' previous row's value, starting at 0, so rows must come in ascending order. With rows
            ' (5, 30) and (14, 24), 10 absences skip the first band and return 24.
            Do While Not glbSnapShot.EOF

                ' Both bounds are inclusive, so a count equal to a boundary such as 5 falls in the
                ' earlier band.
                If PFaltas >= LocAusenciaInicio And PFaltas <= glbSnapShot!QtDiasAusencia.Value Then
                    VerificaDiasPerdeAusencia = glbSnapShot!QtDiasFerias.Value
                    Exit Function
                End If
                LocAusenciaInicio = glbSnapShot!QtDiasAusencia.Value
                glbSnapShot.MoveNext()
            Loop
        End If

        glbSnapShot.Close()

    End Function


    ''' <summary>
    ''' Checks whether PHoras fits the employee's schedule on PData for the hour kind named in
    ''' PTipo. It returns "OK" when the hours fit or are zero, the allowed hours when they exceed
    ''' them, and "" for an invalid date, a failed query, no schedule or an unknown PTipo.
    ''' </summary>
    Private Function VerificaEscala(PMatricula, PContrato, PHoras, PTipo, PData) As String
        Dim locSnapShot As DAORecordset = Nothing
        Dim locCount As Object
        VerificaEscala = ""
        If IsDate6(PData) Then
            If Val(PHoras) = 0 Then
                VerificaEscala = "OK"
            Else


                ' First looks for a schedule assignment in MovimentoEscala whose date range
                ' contains PData.
                glbSQL = "Select * from Escala, MovimentoEscala"
                glbSQL = glbSQL & " where (MovimentoEscala.CdMatricula=" & Val(PMatricula)
                glbSQL = glbSQL & " and MovimentoEscala.SqContrato=" & Val(PContrato) & ")"
                glbSQL = glbSQL & " and Escala.cdEscala = MovimentoEscala.cdEscala"
                glbSQL = glbSQL & " and #" & Format6(PData, "mm/dd/yyyy") & "#" & " between MovimentoEscala.dtInicio"
                glbSQL = glbSQL & " and MovimentoEscala.dtFim"

                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa _
                                   , glbDatabaseEmpresaODBC _
                                   , SULibrary.TipoRecordset.snpForwardOnly _
                                   , glbPlataforma, locSnapShot)) <> 0 Then
                    Exit Function
                End If

                ' With no dated assignment, falls back to the schedule referenced by
                ' Funcionario.CdEscalaTrabalho.
                If locSnapShot.EOF Then
                    locSnapShot.Close()
                    glbSQL = "SELECT Escala.* "
                    glbSQL = glbSQL & " FROM Escala, Funcionario"
                    glbSQL = glbSQL & " WHERE Escala.CdEscala = Funcionario.CdEscalaTrabalho"
                    glbSQL = glbSQL & " AND  (Funcionario.CdMatricula=" & Val(PMatricula)
                    glbSQL = glbSQL & " AND   Funcionario.SqContrato=" & Val(PContrato) & ")"

                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa _
                                       , glbDatabaseEmpresaODBC _
                                       , SULibrary.TipoRecordset.snpForwardOnly _
                                       , glbPlataforma, locSnapShot)) <> 0 OrElse locSnapShot.EOF Then
                        locSnapShot.Close()
                        Exit Function
                    End If
                End If

                ' Makes room for nrDias + 1 entries, of which 0 to nrDias - 1 are filled, one for
                ' each day of the cycle.
                ReDim LocEscala(CInt(locSnapShot!nrDias.Value))

                For locCount = 1 To locSnapShot!nrDias.Value
                    ' dsConteudo holds one 33-character block per day: 1 character of situation, 4
                    ' of time code, then four 7-character hour fields (day, night, day excess,
                    ' night excess). Day n starts at n*33 - 32, so day 1 spans characters 1 to 33.
                    LocEscala(locCount - 1).cdSituacao = Mid(locSnapShot!dsConteudo.Value, locCount * 33 - 32, 1)
                    LocEscala(locCount - 1).cdHorario = Format6(Mid(locSnapShot!dsConteudo.Value, locCount * 33 - 31, 4), "0")
                    LocEscala(locCount - 1).nrHorasDiurnas = Format6(Mid(locSnapShot!dsConteudo.Value, locCount * 33 - 27, 7), "0.0000")
                    LocEscala(locCount - 1).nrHorasNoturnas = Format6(Mid(locSnapShot!dsConteudo.Value, locCount * 33 - 20, 7), "0.0000")
                    LocEscala(locCount - 1).nrHorasDiurnasExcede = Format6(Mid(locSnapShot!dsConteudo.Value, locCount * 33 - 13, 7), "0.0000")
                    LocEscala(locCount - 1).nrhorasNoturnasExcede = Format6(Mid(locSnapShot!dsConteudo.Value, locCount * 33 - 6, 7), "0.0000")
                Next locCount

                ' The position in the cycle is the date's serial day number modulo the cycle
                ' length, so the schedule repeats every nrDias days counted from the serial
                ' origin; with 7 days and serial 45000 it picks entry 4.
                locCount = CInt(VB6Support.DateToDouble6(DateSerial(Year(PData), Month(PData), Day(PData)))) Mod CShort(locSnapShot!nrDias.Value)

                ' PTipo chooses which of the four hour limits is compared, and a failing check
                ' returns that limit as formatted text.
                Select Case PTipo
                    Case "Dia"
                        If CDbl(PHoras) <= CDbl(LocEscala(locCount).nrHorasDiurnas) Then
                            VerificaEscala = "OK"
                        Else
                            VerificaEscala = LocEscala(locCount).nrHorasDiurnas
                        End If
                    Case "Not"
                        If CDbl(PHoras) <= CDbl(LocEscala(locCount).nrHorasNoturnas) Then
                            VerificaEscala = "OK"
                        Else
                            VerificaEscala = LocEscala(locCount).nrHorasNoturnas
                        End If
                    Case "Dia Excede"
                        If CDbl(PHoras) <= CDbl(LocEscala(locCount).nrHorasDiurnasExcede) Then
                            VerificaEscala = "OK"
                        Else
                            VerificaEscala = LocEscala(locCount).nrHorasDiurnasExcede
                        End If
                    Case "Not Excede"
                        If CDbl(PHoras) <= CDbl(LocEscala(locCount).nrhorasNoturnasExcede) Then
                            VerificaEscala = "OK"
                        Else
                            VerificaEscala = LocEscala(locCount).nrhorasNoturnasExcede
                        End If
                End Select

                locSnapShot.Close()

            End If
        End If

    End Function
End Class
