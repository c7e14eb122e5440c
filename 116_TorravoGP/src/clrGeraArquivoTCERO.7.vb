' Reads company location and payroll installation options, totals one employee's monthly payroll
' amounts, prints a three-line report header and applies signed adjustments to two salary totals.
' BuscaDados and BuscaValorFicha read the database through supCreateRecordset and hand their
' results to the rest of the class in shared glf fields, not as return values. BuscaValorFicha
' clears and refills its totals on every call, so a caller must read them before the next call.
' Cabecalho prints the column titles and restarts glfContalinha; the two click handlers report
' exceptions through supTrataErro.
Imports VBLibrary
Imports System.Data.Odbc
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

Partial Public Class clrGeraArquivoTCERO
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the installation's 13th-salary option as read by BuscaDados. BuscaDados sets it to
    ''' False first, so it stays False when no row is read.
    ''' </summary>
    Dim glfNaoTransita13Folha As Object

    ''' <summary>
    ''' Loads the company's state code, city name and payroll date into glfUF, glfNmCidade and
    ''' glfDtFolha, then loads the 13th-salary option into glfNaoTransita13Folha.
    ''' </summary>
    Private Sub BuscaDados()


        Dim rsTemp As DAORecordset

        Try

            'Unidade da Federacao


            If supCreateRecordset("SELECT Filial.CdUF, Filial.CdPais, Filial.cdMunicipio, UnidadeFederacao.sgUF, Empresa.DtFolha " & _
                                  "FROM Filial, Empresa, UnidadeFederacao " & _
                                  "WHERE Filial.cdFilial = Empresa.cdFilial AND (Filial.cdUF = UnidadeFederacao.cdUF) AND (Filial.cdPais = UnidadeFederacao.cdPais)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RSSnapShot, glbPlataforma, rsTemp) Then Exit Sub

            ' The location query above joins the company to its branch and to the state row
            ' matching both state and country codes; the code treats a True result from
            ' supCreateRecordset as failure and leaves at once. Clearing the city name first means
            ' it stays empty when the join returns no row.
            glfNmCidade = ""
            ' Only the first row is read; any further rows from the join are ignored.
            If Not rsTemp.EOF Then
                glfUF.Value = rsTemp.Fields("sgUF").Value
                ' The city name is looked up with the branch's country, state and municipality
                ' codes together.
                glfNmCidade = ProcuraMunicipio(rsTemp.Fields("cdPais").Value, rsTemp.Fields("cdUF").Value, rsTemp.Fields("cdMunicipio").Value)

                glfDtFolha = rsTemp.Fields("dtFolha").Value
            End If
            ' The recordset is closed here because rsTemp is reused by the next query below.
            rsTemp.Close()

            ' False is the value kept when the option table returns no row or the query result is
            ' not read.
            glfNaoTransita13Folha = False
            If Not supCreateRecordset("SELECT inNaoTransita13Folha FROM Instalacao13Salario ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RSSnapShot, glbPlataforma, rsTemp) Then
                ' Leaving here still runs the Finally block, so the recordset is released on this
                ' path as well.
                If rsTemp.EOF Then Exit Sub
                glfNaoTransita13Folha = rsTemp.Fields("inNaoTransita13Folha").Value
            End If

        Finally

            ' Runs on normal completion and on both early exits, so rsTemp is closed and cleared
            ' however the method leaves.
            If Not rsTemp Is Nothing Then
                rsTemp.Close()
                rsTemp = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Sums one contract's monthly amounts for a given month and year into the glfValor fields and
    ''' sets glfTemValorQualquer to 1 when any mapped amount is positive. The result is -1 whenever
    ''' the method finishes without an exception, so callers need glfTemValorQualquer, not the
    ''' return value, to tell whether anything was paid.
    ''' </summary>
    Private Function BuscaValorFicha(ByVal parcdMatricula As Object, ByVal ParSeqContrato As Object, _
    ByVal ParMes As Object, ByVal ParAno As Object) As Short
        Dim rsTemp As DAORecordset
        Dim cmm As String
        Dim NaoTransita13 As Object
        Dim Opcao_RESC As Object
        ' Both option flags start at 0, so the extra calculation types are left out when their
        ' option rows are missing.
        NaoTransita13 = 0
        Opcao_RESC = 0
        ' Appending an empty string before Val turns Nothing or empty input into 0, so each key
        ' becomes a number before being placed into the SQL text.
        parcdMatricula = Val(parcdMatricula & "")
        ParSeqContrato = Val(ParSeqContrato & "")
        ParMes = Val(ParMes & "")
        ParAno = Val(ParAno & "")
        Try
            BuscaValorFicha = 0
            ' All totals are cleared first, so values from the previous employee never survive
            ' into this call.
            glfValorProventos = 0
            glfValorVantagens = 0
            glfValorDescontos = 0
            glfValorLiquido = 0

            'OPCAO: ESPECIAL Se transita 13
            cmm = "SELECT inNaoTransita13Folha FROM INSTALACAO13SALARIO"
            ' A value of -1, the VB True value, adds calculation types 5, 6 and 7 to every query
            ' below.
            If Not supCreateRecordset(cmm, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RSSnapShot, glbPlataforma, rsTemp) Then
                If Not rsTemp.EOF Then NaoTransita13 = rsTemp.Fields("inNaoTransita13Folha").Value
            End If
            rsTemp.Close()
            'OPCAO: ESPECIAL Se transita RESC
            cmm = "SELECT inNaoTransitaRescFolha FROM INSTALACAORESCISAO"
            ' A value of -1 adds calculation type 1 to every query below.
            If Not supCreateRecordset(cmm, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RSSnapShot, glbPlataforma, rsTemp) Then
                If Not rsTemp.EOF Then Opcao_RESC = rsTemp.Fields("inNaoTransitaRescFolha").Value
            End If
            rsTemp.Close()

            ' Verba 1155 feeds glfValorProventos. The condition list is opened here and closed
            ' after the optional types are appended.
            cmm = "SELECT FICHAFINANCEIRA.vlMensal" & vbNewLine & _
                                "FROM fichafinanceira" & vbNewLine & _
                                "WHERE FICHAFINANCEIRA.cdMatricula = " & parcdMatricula & vbNewLine & _
                                    "AND fichafinanceira.sqcontrato = " & ParSeqContrato & vbNewLine & _
                                    "AND MONTH(FICHAFINANCEIRA.dtCompetencia) = " & ParMes & vbNewLine & _
                                    "AND YEAR(fichafinanceira.dtcompetencia) = " & ParAno & vbNewLine & _
                                    "AND fichafinanceira.cdverba = 1155" & vbNewLine & _
                                    "AND (tpcalculo = 9 OR tpcalculo = 2"

            'Buscar os REGISTROS da tabela fichafinanceira na tabela PeldeVexVerba
            If Opcao_RESC = -1 Then
                cmm = cmm & " OR tpcalculo = 1"
            End If
            ' Example: with both flags at -1 the clause becomes (tpcalculo = 9 OR tpcalculo = 2 OR
            ' tpcalculo = 1 OR tpcalculo = 5 OR tpcalculo = 6 OR tpcalculo = 7).
            If NaoTransita13 = -1 Then
                cmm = cmm & " OR tpcalculo = 5 OR tpcalculo = 6 OR tpcalculo = 7"
            End If
            ' The closing parenthesis keeps all the OR alternatives grouped under the preceding
            ' AND conditions, and without it the SQL would not parse.
            cmm = cmm & ")"

            If supCreateRecordset(cmm, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                              SULibrary.TipoRecordset.RSSnapShot, glbPlataforma, rsTemp) Then
                glfValorProventos = 0
            End If

            If Not rsTemp.EOF Then
                Do While Not rsTemp.EOF
                    ' Positive amounts are added, but a zero or negative row resets the running
                    ' total to 0, so the result depends on row order. Example: rows 100, -10, 50
                    ' give 50, and rows 100, 50, -10 give 0.
                    If rsTemp.Fields("vlMensal").Value > 0 Then
                        glfValorProventos = glfValorProventos + rsTemp.Fields("vlMensal").Value
                    Else
                        glfValorProventos = 0
                    End If
                    rsTemp.MoveNext()
                Loop
            Else
                glfValorProventos = 0
            End If
            rsTemp.Close()

            ' Same query pattern for verba 1157, summed into glfValorVantagens under the same
            ' reset rule.
            cmm = "SELECT FICHAFINANCEIRA.vlMensal" & vbNewLine & _
                                "FROM fichafinanceira" & vbNewLine & _
                                "WHERE FICHAFINANCEIRA.cdMatricula = " & parcdMatricula & vbNewLine & _
                                    "AND fichafinanceira.sqcontrato = " & ParSeqContrato & vbNewLine & _
                                    "AND MONTH(FICHAFINANCEIRA.dtCompetencia) = " & ParMes & vbNewLine & _
                                    "AND YEAR(fichafinanceira.dtcompetencia) = " & ParAno & vbNewLine & _
                                    "AND fichafinanceira.cdverba = 1157" & vbNewLine & _
                                    "AND (tpcalculo = 9 OR tpcalculo = 2"

            'Buscar os REGISTROS da tabela fichafinanceira na tabela PeldeVexVerba
            If Opcao_RESC = -1 Then
                cmm = cmm & " OR tpcalculo = 1"
            End If
            If NaoTransita13 = -1 Then
                cmm = cmm & " OR tpcalculo = 5 OR tpcalculo = 6 OR tpcalculo = 7"
            End If
            cmm = cmm & ")"

            If supCreateRecordset(cmm, 0, glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RSSnapShot, _
                                              glbPlataforma, rsTemp) Then
                glfValorVantagens = 0
            End If

            If Not rsTemp.EOF Then
                Do While Not rsTemp.EOF
                    If rsTemp.Fields("vlMensal").Value > 0 Then
                        glfValorVantagens = glfValorVantagens + rsTemp.Fields("vlMensal").Value
                    Else
                        glfValorVantagens = 0
                    End If
                    rsTemp.MoveNext()
                Loop
            Else
                glfValorVantagens = 0
            End If
            rsTemp.Close()

            ' Same query pattern for verba 1156, summed into glfValorDescontos.
            cmm = "SELECT FICHAFINANCEIRA.vlMensal" & vbNewLine & _
                                "FROM fichafinanceira" & vbNewLine & _
                                "WHERE FICHAFINANCEIRA.cdMatricula = " & parcdMatricula & vbNewLine & _
                                    "AND fichafinanceira.sqcontrato = " & ParSeqContrato & vbNewLine & _
                                    "AND MONTH(FICHAFINANCEIRA.dtCompetencia) = " & ParMes & vbNewLine & _
                                    "AND YEAR(fichafinanceira.dtcompetencia) = " & ParAno & vbNewLine & _
                                    "AND fichafinanceira.cdverba = 1156" & vbNewLine & _
                                    "AND (tpcalculo = 9 OR tpcalculo = 2"

            'Buscar os REGISTROS da tabela fichafinanceira na tabela PeldeVexVerba
            If Opcao_RESC = -1 Then
                cmm = cmm & " OR tpcalculo = 1"
            End If
            If NaoTransita13 = -1 Then
                cmm = cmm & " OR tpcalculo = 5 OR tpcalculo = 6 OR tpcalculo = 7"
            End If
            cmm = cmm & ")"

            If supCreateRecordset(cmm, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RSSnapShot, glbPlataforma, rsTemp) Then
                glfValorDescontos = 0
            End If

            If Not rsTemp.EOF Then
                Do While Not rsTemp.EOF
                    If rsTemp.Fields("vlMensal").Value > 0 Then
                        glfValorDescontos = glfValorDescontos + rsTemp.Fields("vlMensal").Value
                    Else
                        glfValorDescontos = 0
                    End If
                    rsTemp.MoveNext()
                Loop
            Else
                glfValorDescontos = 0
            End If
            rsTemp.Close()


            'Salário Liquido
            cmm = "SELECT FICHAFINANCEIRA.vlMensal" & vbNewLine & _
                                "FROM fichafinanceira" & vbNewLine & _
                                "WHERE FICHAFINANCEIRA.cdMatricula = " & parcdMatricula & vbNewLine & _
                                    "AND fichafinanceira.sqcontrato = " & ParSeqContrato & vbNewLine & _
                                    "AND MONTH(FICHAFINANCEIRA.dtCompetencia) = " & ParMes & vbNewLine & _
                                    "AND YEAR(fichafinanceira.dtcompetencia) = " & ParAno & vbNewLine & _
                                    "AND fichafinanceira.cdverba = 1013" & vbNewLine & _
                                    "AND (tpcalculo = 9 OR tpcalculo = 2"

            'Buscar os REGISTROS da tabela fichafinanceira na tabela PeldeVexVerba
            If Opcao_RESC = -1 Then
                cmm = cmm & " OR tpcalculo = 1"
            End If
            If NaoTransita13 = -1 Then
                cmm = cmm & " OR tpcalculo = 5 OR tpcalculo = 6 OR tpcalculo = 7"
            End If
            cmm = cmm & ")"

            ' The query built above reads verba 1013 into glfValorLiquido and follows the same
            ' summing and reset rule.
            If supCreateRecordset(cmm, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RSSnapShot, glbPlataforma, rsTemp) Then
                glfValorLiquido = 0
            End If

            If Not rsTemp.EOF Then
                Do While Not rsTemp.EOF
                    If rsTemp.Fields("vlMensal").Value > 0 Then
                        glfValorLiquido = glfValorLiquido + rsTemp.Fields("vlMensal").Value
                    Else
                        glfValorLiquido = 0
                    End If
                    rsTemp.MoveNext()
                Loop
            Else
                glfValorLiquido = 0
            End If
            rsTemp.Close()


            'Verbas de Indenizacao
            glfValorVerbasInden = 0
            ' Selects the verbas whose code is mapped through PeldeVexVerbasGPTC to a verba in
            ' PELDEVEXVerbas with nature 'I', summed into glfValorVerbasInden.
            cmm = "SELECT FICHAFINANCEIRA.vlMensal" & vbNewLine & _
                                "FROM fichafinanceira" & vbNewLine & _
                                "WHERE FICHAFINANCEIRA.cdMatricula = " & parcdMatricula & vbNewLine & _
                                    "AND fichafinanceira.sqcontrato = " & ParSeqContrato & vbNewLine & _
                                    "AND MONTH(FICHAFINANCEIRA.dtCompetencia) = " & ParMes & vbNewLine & _
                                    "AND YEAR(fichafinanceira.dtcompetencia) = " & ParAno & vbNewLine & _
                                    "AND fichafinanceira.cdverba IN(SELECT CdVerbaGP FROM PeldeVexVerbasGPTC WHERE CdVErbaTC IN(SELECT CdVerba FROM PELDEVEXVerbas WHERE cdNatureza='I'))" & vbNewLine & _
                                    "AND (tpcalculo = 9 OR tpcalculo = 2"

            'Buscar os REGISTROS da tabela fichafinanceira na tabela PeldeVexVerba
            If Opcao_RESC = -1 Then
                cmm = cmm & " OR tpcalculo = 1"
            End If
            If NaoTransita13 = -1 Then
                cmm = cmm & " OR tpcalculo = 5 OR tpcalculo = 6 OR tpcalculo = 7"
            End If
            cmm = cmm & ")"

            If supCreateRecordset(cmm, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RSSnapShot, glbPlataforma, rsTemp) Then
                glfValorVerbasInden = 0
            End If

            If Not rsTemp.EOF Then
                Do While Not rsTemp.EOF
                    If rsTemp.Fields("vlMensal").Value > 0 Then
                        glfValorVerbasInden = glfValorVerbasInden + rsTemp.Fields("vlMensal").Value
                    Else
                        glfValorVerbasInden = 0
                    End If
                    rsTemp.MoveNext()
                Loop
            Else
                glfValorVerbasInden = 0
            End If
            rsTemp.Close()

            'VERIFICA SE EXISTE PAGAMENTO NO MES
            glfTemValorQualquer = 0
            ' Uses the same mapping with no nature filter, so it covers every mapped verba; it
            ' only checks whether any positive amount exists and does not sum them.
            cmm = "SELECT FICHAFINANCEIRA.vlMensal" & vbNewLine & _
                                "FROM fichafinanceira" & vbNewLine & _
                                "WHERE FICHAFINANCEIRA.cdMatricula = " & parcdMatricula & vbNewLine & _
                                    "AND fichafinanceira.sqcontrato = " & ParSeqContrato & vbNewLine & _
                                    "AND MONTH(FICHAFINANCEIRA.dtCompetencia) = " & ParMes & vbNewLine & _
                                    "AND YEAR(fichafinanceira.dtcompetencia) = " & ParAno & vbNewLine & _
                                    "AND fichafinanceira.cdverba IN (SELECT CdVerbaGP FROM PeldeVexVerbasGPTC WHERE CdVErbaTC IN(SELECT CdVerba FROM PELDEVEXVerbas))" & vbNewLine & _
                                    "AND (tpcalculo = 9 OR tpcalculo = 2"

            'Buscar os REGISTROS da tabela fichafinanceira na tabela PeldeVexVerba
            If Opcao_RESC = -1 Then
                cmm = cmm & " OR tpcalculo = 1"
            End If
            If NaoTransita13 = -1 Then
                cmm = cmm & " OR tpcalculo = 5 OR tpcalculo = 6 OR tpcalculo = 7"
            End If
            cmm = cmm & ")"

            If supCreateRecordset(cmm, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RSSnapShot, glbPlataforma, rsTemp) Then
                glfTemValorQualquer = 0
            End If

            If Not rsTemp.EOF Then
                Do While Not rsTemp.EOF
                    ' The first positive amount is enough: it sets the flag and returns -1 at
                    ' once, and the Finally block still closes the recordset.
                    If rsTemp.Fields("vlMensal").Value > 0 Then
                        glfTemValorQualquer = 1
                        BuscaValorFicha = -1
                        Exit Function
                    End If
                    rsTemp.MoveNext()
                Loop
            Else
                glfValorVerbasInden = 0
            End If
            ' Reached when no positive mapped amount was found; glfTemValorQualquer then stays 0.
            BuscaValorFicha = -1

        Finally

            ' Closes the recordset on every exit, including the early return inside the last loop.
            If Not rsTemp Is Nothing Then
                rsTemp.Close()
                rsTemp = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Prints the column title lines of the report and restarts the line counter.
    ''' </summary>
    Private Sub Cabecalho()


        Dim linha As String

        linha = "NR.ORDEM NOME DO EMPREGADO" & Space(23) & "CPF" & Space(12) & "EMPREGO" & Space(18) & "NÍVEL OU          D.ADMISSÃO --SALÁRIO MENSAL (R$)--"
        Call supImprimeLinha(linha, "")

        ' The two salary columns show the year before glfDtMovimento and the year in
        ' glfDtMovimento itself, each padded with zeros to four digits.
        linha = Space(89) & "PADRÃO" & Space(25) & "DEZ/" & Format6(glfDtMovimento - 1, "0000") & Space(5) & "DEZ/" & Format6(glfDtMovimento, "0000")
        Call supImprimeLinha(linha, "")

        linha = ""
        Call supImprimeLinha(linha, "")

        ' Resetting the counter here restarts the line count after each header is printed.
        glfContalinha = 0


    End Sub

    ''' <summary>
    ''' Adds PValor to or subtracts it from one of two running totals passed by reference. The total
    ''' is chosen by comparing Pano with PDataMovimento, and the sign by the operation, the category
    ''' and the retification code.
    ''' </summary>
    Private Sub CalculaValor(ByVal Pano As Object, ByVal POperacao As Object, ByVal PValor As Object, _
    ByVal PRetificacao As Object, ByVal PTpCategoria As Object, ByVal PDataMovimento As Object, _
    ByRef pSalario1 As Object, ByRef pSalario2 As Object)

        Dim Salario1 As Double
        Dim Salario2 As Double

        ' Working copies in Double are used so the arithmetic is numeric, and they are written
        ' back only at the end.
        Salario1 = pSalario1
        Salario2 = pSalario2

        ' A "+" operation adds and any other operation subtracts, unless the category and
        ' retification code invert the sign. It is inverted for category P or V with code "D", for
        ' category D with code "C" and for category F with any code but "B".
        Select Case PTpCategoria
            ' Example: category "V", code "D", operation "+", PValor 100, Pano equal to
            ' PDataMovimento and pSalario1 1000 gives pSalario1 900.
            Case "P", "V"
                Select Case PRetificacao
                    Case "C"
                        ' A matching year updates the first total, and any other year updates the
                        ' second.
                        If Pano = PDataMovimento Then
                            If POperacao = "+" Then
                                Salario1 = Salario1 + PValor
                            Else
                                Salario1 = Salario1 - PValor
                            End If
                        Else
                            If POperacao = "+" Then
                                Salario2 = Salario2 + PValor
                            Else
                                Salario2 = Salario2 - PValor
                            End If
                        End If
                    ' For categories P and V, code "D" reverses the effect of the operation.
                    Case "D"
                        If Pano = PDataMovimento Then
                            If POperacao = "+" Then
                                Salario1 = Salario1 - PValor
                            Else
                                Salario1 = Salario1 + PValor
                            End If
                        Else
                            If POperacao = "+" Then
                                Salario2 = Salario2 - PValor
                            Else
                                Salario2 = Salario2 + PValor
                            End If
                        End If
                    Case Else
                        If Pano = PDataMovimento Then
                            If POperacao = "+" Then
                                Salario1 = Salario1 + PValor
                            Else
                                Salario1 = Salario1 - PValor
                            End If
                        Else
                            If POperacao = "+" Then
                                Salario2 = Salario2 + PValor
                            Else
                                Salario2 = Salario2 - PValor
                            End If
                        End If
                End Select
            ' For category D the inversion is the other way round from categories P and V: code
            ' "C" reverses the operation, while code "D" and any other code keep it.
            Case "D"
                Select Case PRetificacao
                    ' Example: category "D", code "C", operation "-", PValor 50, a year not equal
                    ' to PDataMovimento and pSalario2 200 gives pSalario2 250.
                    Case "C"
                        If Pano = PDataMovimento Then
                            If POperacao = "+" Then
                                Salario1 = Salario1 - PValor
                            Else
                                Salario1 = Salario1 + PValor
                            End If
                        Else
                            If POperacao = "+" Then
                                Salario2 = Salario2 - PValor
                            Else
                                Salario2 = Salario2 + PValor
                            End If
                        End If
                    Case "D"
                        If Pano = PDataMovimento Then
                            If POperacao = "+" Then
                                Salario1 = Salario1 + PValor
                            Else
                                Salario1 = Salario1 - PValor
                            End If
                        Else
                            If POperacao = "+" Then
                                Salario2 = Salario2 + PValor
                            Else
                                Salario2 = Salario2 - PValor
                            End If
                        End If
                    Case Else
                        If Pano = PDataMovimento Then
                            If POperacao = "+" Then
                                Salario1 = Salario1 + PValor
                            Else
                                Salario1 = Salario1 - PValor
                            End If
                        Else
                            If POperacao = "+" Then
                                Salario2 = Salario2 + PValor
                            Else
                                Salario2 = Salario2 - PValor
                            End If
                        End If
                End Select
            ' For category F only code "B" keeps the operation's own sign, and every other code
            ' reverses it.
            Case "F"
                Select Case PRetificacao
                    Case "B"
                        If Pano = PDataMovimento Then
                            If POperacao = "+" Then
                                Salario1 = Salario1 + PValor
                            Else
                                Salario1 = Salario1 - PValor
                            End If
                        Else
                            If POperacao = "+" Then
                                Salario2 = Salario2 + PValor
                            Else
                                Salario2 = Salario2 - PValor
                            End If
                        End If
                    Case Else
                        If Pano = PDataMovimento Then
                            If POperacao = "+" Then
                                Salario1 = Salario1 - PValor
                            Else
                                Salario1 = Salario1 + PValor
                            End If
                        Else
                            If POperacao = "+" Then
                                Salario2 = Salario2 - PValor
                            Else
                                Salario2 = Salario2 + PValor
                            End If
                        End If
                End Select
            ' Any other category applies the operation as given, whatever the retification code
            ' is.
            Case Else
                If Pano = PDataMovimento Then
                    If POperacao = "+" Then
                        Salario1 = Salario1 + PValor
                    Else
                        Salario1 = Salario1 - PValor
                    End If
                Else
                    If POperacao = "+" Then
                        Salario2 = Salario2 + PValor
                    Else
                        Salario2 = Salario2 - PValor
                    End If
                End If
        End Select

        ' Both totals are written back to the caller even when only one of them changed.
        pSalario1 = Salario1
        pSalario2 = Salario2

    End Sub

    ''' <summary>
    ''' Asks the user to confirm cancellation and sets glfCancela to True only on a Yes answer; it
    ''' does not stop any work by itself.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try

            ' Any other answer sets glfCancela to False, so it also clears a cancellation that was
            ' set before.
            glfCancela = supFMsgBox("M0001 - Confirma o Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs geramodelo and passes any exception to supTrataErro instead of letting it propagate.
    ''' </summary>
    Private Sub Command1_Click()

        Try
            geramodelo()

        Catch ex As System.Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub


End Class
