' Splits, for one FGTS verba, the gap between the FGTS due on a group's total base and the
' employer FGTS already summed per employee, and stores each employee's share in FGTSRateio. A
' guard query exits early when no employee carries the verba in the competence glcDataCalculo. The
' verba then fixes the tpFGTS code and the source columns, and the installation row decides
' whether groups are split by filial. Totals grouped by rate (and filial) pass through a temporary
' Work table. For each group the gap is handed out one cent at a time over the employees, the
' remainder is kept in the global glbGuiaFGTS, and the resulting shares replace earlier FGTSRateio
' rows.
Imports SULibrary
Imports VBLibrary

Partial Public Module modGPGPS

    ''' <summary>
    ''' PTipoCalculo 6 switches to 13th-salary mode (inCompetencia13 = -1 instead of 0). PGeral True
    ''' applies no filial filter. PTabelaSelecaoCalculo is a table name joined on
    ''' cdMatricula/sqContrato. PVerba is written straight into the SQL text and picks the columns
    ''' to sum.
    ''' </summary>
    Public Sub FGTSCalculaRateioVerba(PTipoCalculo As Short, PGeral As Boolean, PTabelaSelecaoCalculo As String, PVerba As Object)
        ' Este metodo reparte as verbas Patronais nas Matriculas de todos os processados filtrados pela tabela PTabelaSelecaoCalculo

        Dim rsFGTS As VBLibrary.DAORecordset
        Dim rsFunc As VBLibrary.DAORecordset
        Dim bln13Salario As Boolean
        Dim wAux As String
        Dim wSQL As String
        Dim rsEmpresa As VBLibrary.DAORecordset
        Dim blnAgrupaporFilial As Boolean
        ' Slot 0 is created by ReDim but never filled; every loop over the employee entries runs
        ' from 1 to UBound.
        Dim wArray() As TypFuncionarioscomRateioGPS
        Dim i As Short
        Dim wTabelaDeTrabalho As String
        Dim wNomeCampoEmpresa As String
        Dim wNomeCampoBase As String
        Dim wTipoTrib As String
        Dim wNomeCampoFGTS As String ' NOME DO CAMPO PCFGTS

        ' Guard query: it checks for at least one FichaFinanceira row with this verba at the
        ' competence date, matched to FGTSFuncionarios on matricula, contract and tpCalculo.
        wSQL = "SELECT TOP 1 FichaFinanceira.cdMatricula " & _
               "FROM FichaFinanceira WITH(NOLOCK),FGTSFuncionarios WITH(NOLOCK) "

        wAux = ""

        wSQL = wSQL & " where FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# "

        If bln13Salario Then
            wSQL = wSQL & " AND FGTSFuncionarios.tpcalculo = " & PTipoCalculo
        Else
            wSQL = wSQL & " AND FGTSFuncionarios.tpcalculo IN(1,9)"
        End If

        wSQL = wSQL & " and FichaFinanceira.tpCalculo = FGTSFuncionarios.tpCalculo"

        wSQL = wSQL & " and cdVerba = " & PVerba

        wSQL = wSQL & " and sqHabilitacao > 0"

        wSQL = wSQL & " and FichaFinanceira.cdMatricula = FGTSFuncionarios.cdMatricula"

        wSQL = wSQL & " and FichaFinanceira.sqContrato = FGTSFuncionarios.sqContrato"


        ' Not True compared with 0 is True, so this branch runs when the call succeeds. With no
        ' recordset argument, the code reads the result through glbSnapShot.
        If (Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpShot, glbPlataforma)) = 0 Then
            ' No employee has the verba in this competence, so there is nothing to split and the
            ' method returns before any table is touched.
            If glbSnapShot.EOF() Then

                glbSnapShot.Close()

                Exit Sub
            End If

            glbSnapShot.Close()
        Else
            Exit Sub
        End If

        ' Each verba pair listed together in the next Select shares its columns; here the first
        ' code of each pair maps to tpFGTS 'E' and the second to 'T'.
        Select Case PVerba
            Case 1117
                wTipoTrib = "E"
            Case 1382
                wTipoTrib = "E"
            Case 1240
                wTipoTrib = "E"


            Case 1386
                wTipoTrib = "E"

            Case 1118
                wTipoTrib = "E"

            Case 1383
                wTipoTrib = "E"

            Case 1237
                wTipoTrib = "E"

            Case 1387
                wTipoTrib = "E"

            Case 1129
                wTipoTrib = "T"

            Case 1384
                wTipoTrib = "T"

            Case 1175
                wTipoTrib = "T"

            Case 1388
                wTipoTrib = "T"

            Case 1130
                wTipoTrib = "T"

            Case 1385
                wTipoTrib = "T"

            Case 1238
                wTipoTrib = "T"

            Case 1389
                wTipoTrib = "T"
        End Select


        ' The three names are inserted as SQL text. For example, 1382 and 1384 both sum
        ' vlFGTSFolha8+vlFGTS13Slr8 over the base vlBaseFGTSFolha+vlBaseFGTS13Slr at rate pcFGTS8.
        ' The Indeniz variants read the indemnified columns.
        Select Case PVerba

            Case 1117, 1129

                wNomeCampoEmpresa = "vlFGTSFolha+vlFGTS13Slr"

                wNomeCampoBase = "vlBaseFGTSFolha+vlBaseFGTS13Slr"

                wNomeCampoFGTS = "pcFGTS"

            Case 1382, 1384

                wNomeCampoEmpresa = "vlFGTSFolha8+vlFGTS13Slr8"

                wNomeCampoBase = "vlBaseFGTSFolha+vlBaseFGTS13Slr"

                wNomeCampoFGTS = "pcFGTS8"

            Case 1240, 1175

                wNomeCampoEmpresa = "vlFGTSFolhaIndeniz"

                wNomeCampoBase = "vlBaseFGTSFolhaIndeniz"

                wNomeCampoFGTS = "pcFGTS"

            Case 1386, 1388

                wNomeCampoEmpresa = "vlFGTSFolha8Indeniz"

                wNomeCampoBase = "vlBaseFGTSFolhaIndeniz"

                wNomeCampoFGTS = "pcFGTS8"

            Case 1118, 1130

                wNomeCampoEmpresa = "vlFGTS13Slr"

                wNomeCampoBase = "vlBaseFGTS13Slr"

                wNomeCampoFGTS = "pcFGTS"

            Case 1383, 1385

                wNomeCampoEmpresa = "vlFGTS13Slr8"

                wNomeCampoBase = "vlBaseFGTS13Slr"

                wNomeCampoFGTS = "pcFGTS8"

            Case 1237, 1238

                wNomeCampoEmpresa = "vlFGTS13SlrIndeniz"

                wNomeCampoBase = "vlBaseFGTS13SlrIndeniz"

                wNomeCampoFGTS = "pcFGTS"

            Case 1387, 1389

                wNomeCampoEmpresa = "vlFGTS13Slr8Indeniz"

                wNomeCampoBase = "vlBaseFGTS13SlrIndeniz"

                wNomeCampoFGTS = "pcFGTS8"

        End Select

        ' Se o tpCalculo for 13°(6) entao filtra os funcionarios
        ' do 13.
        If PTipoCalculo = 6 Then
            ' From here on, this flag also sets every inCompetencia13 filter and the value written
            ' to FGTSRateio.
            bln13Salario = True
        Else
            bln13Salario = False
        End If

        blnAgrupaporFilial = False

        ' TOP 1 means only the first matching Empresa/InstalacaoFPAS row with activity 'N' decides
        ' the grouping mode.
        wSQL = "SELECT TOP 1 inPagamento " & _
               "FROM instalacaofpas,Empresa" & _
               " WHERE Empresa.nrInscricao = InstalacaoFPAS.nrInscricao" & _
               " AND Empresa.tpInscricao = InstalacaoFPAS.tpInscricao" & _
               " AND tpAtividade = 'N'" 'Somente Normal
        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpShot, glbPlataforma, rsEmpresa) Then
            'Em caso de erro na query/
            Exit Sub
        End If

        ' Se esta rodando para as filiais individualmente entao
        ' identificar as filiais que estao sendo processadas com
        ' o FGTS recolhendo por Filial.
        If Not rsEmpresa.EOF() Then
            ' inPagamento 'F' turns on per-filial grouping. Any other value, or no row at all,
            ' keeps a single group per rate.
            If rsEmpresa("inPagamento").Value = "F" Then 'Por Filial
                blnAgrupaporFilial = True
            End If
        End If

        rsEmpresa.Close()


        ' When PGeral is True, wAux stays empty and the aggregate below covers every filial.
        If Not PGeral Then

            ' A Selecao pode conter mais de uma filial

            wSQL = "SELECT DISTINCT cdfilial" & _
                   " FROM FGTSFuncionarios, " & PTabelaSelecaoCalculo & _
                   " WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = FGTSFuncionarios.cdMatricula" & _
                   " AND " & PTabelaSelecaoCalculo & ".sqContrato = FGTSFuncionarios.sqContrato"

            If bln13Salario Then
                wSQL = wSQL & " AND FGTSFuncionarios.tpcalculo = " & PTipoCalculo
            Else
                wSQL = wSQL & " AND FGTSFuncionarios.tpcalculo IN(1,9)"
            End If


            If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpShot, glbPlataforma, rsEmpresa) Then
                'Em caso de erro na query/
                Exit Sub
            End If

            ' The leading 0 keeps the list valid after the trailing comma is cut. With no filial
            ' found, the result is " AND cdFilial IN(0)".
            wAux = " AND cdFilial IN(0,"

            Do While Not rsEmpresa.EOF()
                ' Formar uma string com as filiais selecionadas
                ' Fazer o "and" com a query do Recordset Funcionarios
                If blnAgrupaporFilial Then 'Por Filial
                    ' Filials are collected only in per-filial mode, and wAux is used only in that
                    ' mode.
                    wAux = wAux & rsEmpresa("cdFilial").Value & ","
                End If
                rsEmpresa.MoveNext()
            Loop

            rsEmpresa.Close()
            ' Drops the last comma and closes the list. For example, filials 2 and 5 give " AND
            ' cdFilial IN(0,2,5," and then " AND cdFilial IN(0,2,5)".
            wAux = Mid(wAux, 1, VB6Methods.Len6(wAux) - 1) & ")"
        End If

        ' Timer6 gives the seconds since midnight, formatted as six digits. For example, 3723.4
        ' seconds gives the table name Work003723.
        wTabelaDeTrabalho = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        wSQL = "CREATE TABLE " & wTabelaDeTrabalho & "("

        ' The cdFilial column exists only in per-filial mode, so the INSERT and the regrouping
        ' below add it under the same flag.
        If blnAgrupaporFilial Then 'Por Filial
            wSQL = wSQL & "cdFilial " & "SMALLINT,"
        End If

        wSQL = wSQL & "pcFGTS " & "FLOAT,"

        wSQL = wSQL & "vlBaseFGTSFolha " & "FLOAT,"

        wSQL = wSQL & "vlFGTSFolha " & "FLOAT)"

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' Pesquisa todas as filiais dos Funcionarios filtrados
        wSQL = "SELECT "

        If blnAgrupaporFilial Then 'Por filial
            wSQL = wSQL & " cdFilial,"
        End If
        ' The rate column may be pcFGTS8, but its value is stored in the Work table column pcFGTS.
        ' This lets later steps use a single name.
        wSQL = wSQL & wNomeCampoFGTS & " ,"

        wSQL = wSQL & " SUM(" & wNomeCampoBase & ")AS vlBaseFGTSFolha, "
        wSQL = wSQL & " SUM(" & wNomeCampoEmpresa & ")AS vlFGTSFolhaGP "
        wSQL = wSQL & " FROM FGTSFuncionarios"

        ' -1 and 0 are the True/False values that inCompetencia13 is compared with.
        wSQL = wSQL & " WHERE inCompetencia13 = " & If(bln13Salario, -1, 0) 'Verifica se tpcalculo = 6 ou outro


        wSQL = wSQL & " and tpFGTS ='" & wTipoTrib & "'"

        ' wAux is appended only in per-filial mode; its IN list has no effect on totals in the
        ' single-group mode.
        If blnAgrupaporFilial Then 'Por Filial
            wSQL = wSQL & wAux
        End If

        wSQL = wSQL & " group by "

        If blnAgrupaporFilial Then 'Por Filial
            wSQL = wSQL & " cdFilial, "
        End If

        wSQL = wSQL & wNomeCampoFGTS

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpShot, glbPlataforma, rsFunc) Then
            Exit Sub
        End If

        ' Each grouped total is copied row by row into the Work table.
        Do While Not rsFunc.EOF()
            wSQL = "INSERT INTO " & wTabelaDeTrabalho & "("

            If blnAgrupaporFilial Then 'Por filial
                wSQL = wSQL & "cdFilial,"
            End If

            wSQL = wSQL & "pcFGTS,"

            wSQL = wSQL & "vlBaseFGTSFolha,"
            wSQL = wSQL & "vlFGTSFolha) VALUES ("

            If blnAgrupaporFilial Then 'Por Filial
                wSQL = wSQL & rsFunc("cdFilial").Value & ","
            End If

            ' The rate is read back under its variable column name.
            ' supConverteNumeroFormatoAmericano formats each number before it is joined into the
            ' INSERT text.
            wSQL = wSQL & supConverteNumeroFormatoAmericano(rsFunc(wNomeCampoFGTS).Value) & ","

            wSQL = wSQL & supConverteNumeroFormatoAmericano(rsFunc("vlBaseFGTSFolha").Value) & ","

            wSQL = wSQL & supConverteNumeroFormatoAmericano(rsFunc("vlFGTSFolhaGP").Value) & ")"


            If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
                Exit Sub
            End If

            rsFunc.MoveNext()
        Loop
        rsFunc.Close()


        ' A tabela de trabalho agrupa por: pcFGTS, cdFilial
        wSQL = "SELECT "
        ' The totals are regrouped from the Work table by rate (and filial). The loop below works
        ' on one such group at a time.
        wSQL = wSQL & " pcFGTS, "

        If blnAgrupaporFilial Then 'Por Filial
            wSQL = wSQL & " cdFilial, "
        End If

        wSQL = wSQL & " SUM(vlBaseFGTSFolha)AS vlBaseFGTSFolha, "
        wSQL = wSQL & " SUM(vlFGTSFolha) AS vlFGTSFolhaGP"
        wSQL = wSQL & " FROM " & wTabelaDeTrabalho

        wSQL = wSQL & " group by pcFGTS"
        If blnAgrupaporFilial Then 'Por Filial
            wSQL = wSQL & ",cdFilial "
        End If


        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpShot, glbPlataforma, rsFGTS) Then
            Exit Sub
        End If

        Do While Not rsFGTS.EOF()

            ' As bases sao calculadas da diferenca entre as incidencias dos calculos
            ' dos processados e das provisoes do 13o. Salario

            ' BASE FGTS = FGTS sobre a Folha - FGTS do Patrao sobre os processados
            glbGuiaFGTS.vlFGTSFolha = 0

            ' FGTS due on the group's total base. For example, base 10000.55 at rate 8 gives
            ' 800.044, truncated to 800.04.
            glbGuiaFGTS.vlFGTSFolha = (rsFGTS("vlBaseFGTSFolha").Value * rsFGTS("pcFGTS").Value) / 100 ' 01/01/2008

            glbGuiaFGTS.vlFGTSFolha = TruncaDecimal(glbGuiaFGTS.vlFGTSFolha, 2)

            ' The gap is the amount due minus the sum already computed per employee. Continuing
            ' the example, 800.04 - 799.98 = 0.06 to split. A negative gap is handed out as
            ' negative cents.
            glbGuiaFGTS.vlBaseFGTSFolha = glbGuiaFGTS.vlFGTSFolha - rsFGTS("vlFGTSFolhaGP").Value
            glbGuiaFGTS.vlBaseFGTSFolha = TruncaDecimal(glbGuiaFGTS.vlBaseFGTSFolha, 2)


            ' A zero gap needs no split, so the group is skipped and its FGTSRateio rows stay as
            ' they are.
            If VB6Methods.Abs6(glbGuiaFGTS.vlBaseFGTSFolha) = 0 Then GoTo proximo_Rateio

            ' The entry list is reset for each group, so shares never carry over between rates or
            ' filials.
            ReDim wArray(0 To 0)

            wSQL = "SELECT  * FROM FGTSRateio "

            wSQL = wSQL & " WHERE FGTSRateio.inCompetencia13 = " & If(bln13Salario, -1, 0)

            If blnAgrupaporFilial Then 'Por Filial
                wSQL = wSQL & " AND FGTSRateio.cdFilial = " & rsFGTS("cdFilial").Value
            End If

            wSQL = wSQL & " AND FGTSRateio.cdVerba = " & PVerba

            If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpShot, glbPlataforma, rsFunc) Then
                Exit Sub
            End If

            ' Existing FGTSRateio rows for this verba, competence flag and filial seed the list
            ' with share 0. An employee found here reuses that entry and its stored cdFilial.
            Do While Not rsFunc.EOF()
                ReDim Preserve wArray(0 To VB6ArrayMethods.UBound6(wArray, 1) + 1)
                wArray(VB6ArrayMethods.UBound6(wArray, 1)).cdFilial = rsFunc("cdFilial").Value
                wArray(VB6ArrayMethods.UBound6(wArray, 1)).cdMatricula = rsFunc("cdMatricula").Value
                wArray(VB6ArrayMethods.UBound6(wArray, 1)).Sqcontrato = rsFunc("Sqcontrato").Value

                wArray(VB6ArrayMethods.UBound6(wArray, 1)).vlEmpresa = 0
                wArray(VB6ArrayMethods.UBound6(wArray, 1)).vlRAT = 0

                rsFunc.MoveNext()
            Loop

            rsFunc.Close()

            ' Selecionar funcionários com Verba que pagam ao INSS, que não foram calculados 
            '---------------------------------------------------------------------------------------
            wSQL = "SELECT  cdFilial,FGTSFuncionarios.cdMatricula,FGTSFuncionarios.sqContrato "

            wSQL = wSQL & " FROM FGTSFuncionarios"

            ' Candidates are employees of the same competence flag, filial and tpFGTS who have no
            ' FichaFinanceira row of tpCalculo 1 at the competence date.
            wSQL = wSQL & " WHERE FGTSFuncionarios.inCompetencia13 = " & If(bln13Salario, -1, 0)

            If blnAgrupaporFilial Then 'Por Filial
                wSQL = wSQL & " AND FGTSFuncionarios.cdFilial = " & rsFGTS("cdFilial").Value
            End If
            wSQL = wSQL & " AND FGTSFuncionarios.tpFGTS = '" & wTipoTrib & "'"


            wSQL = wSQL & " AND NOT EXISTS ("
            wSQL = wSQL & "SELECT TOP 1 cdMatricula FROM FichaFinanceira "

            wSQL = wSQL & "WHERE FichaFinanceira.cdMatricula = FGTSFuncionarios.cdMatricula "

            wSQL = wSQL & "AND FichaFinanceira.sqContrato = FGTSFuncionarios.sqContrato "

            wSQL = wSQL & "AND FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# "

            wSQL = wSQL & "AND FichaFinanceira.tpCalculo = 1 "

            wSQL = wSQL & ") "

            ' The order by nrPis decides who receives the leftover cents when the gap does not
            ' divide evenly.
            wSQL = wSQL & " order by nrPis"


            If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpShot, glbPlataforma, rsFunc) Then
                Exit Sub
            End If


            ' For tpCalculo 9, if no candidate was found, the split falls back to every tpcalculo
            ' 1 employee of the group.
            If rsFunc.EOF() And PTipoCalculo = 9 Then
                rsFunc.Close()
                ' Selecionar funcionários com Verba que pagam ao INSS, que não foram calculados 
                '---------------------------------------------------------------------------------------

                wSQL = "SELECT  cdFilial,FGTSFuncionarios.cdMatricula,FGTSFuncionarios.sqContrato "

                wSQL = wSQL & " FROM FGTSFuncionarios"

                wSQL = wSQL & " WHERE FGTSFuncionarios.inCompetencia13 = " & If(bln13Salario, -1, 0)

                If blnAgrupaporFilial Then 'Por Filial
                    wSQL = wSQL & " AND FGTSFuncionarios.cdFilial = " & rsFGTS("cdFilial").Value
                End If

                wSQL = wSQL & " AND FGTSFuncionarios.tpcalculo = 1"

                wSQL = wSQL & " AND FGTSFuncionarios.tpFGTS = '" & wTipoTrib & "'"

                wSQL = wSQL & " order by nrPis"

                If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpShot, glbPlataforma, rsFunc) Then
                    Exit Sub
                End If

            End If


            ' Passes repeat until the remainder reads zero. For example, 0.05 over 3 employees:
            ' the first pass gives 0.01 to each (0.02 left), and the second gives 0.01 to the
            ' first two. The shares end as 0.02, 0.02 and 0.01.
            Do While VB6Methods.Abs6(glbGuiaFGTS.vlBaseFGTSFolha) <> 0

                ' The recordset is rewound so that each pass starts again from the lowest nrPis.
                rsFunc.MoveFirst()

                Do While Not rsFunc.EOF()

                    ' Stops in the middle of a pass as soon as the last cent has been handed out.
                    If VB6Methods.Abs6(glbGuiaFGTS.vlBaseFGTSFolha) = 0 Then Exit Do

                    ' Linear search by matricula and contract. When nothing matches, the For loop
                    ' leaves i at UBound+1, which the next test catches.
                    For i = 1 To VB6ArrayMethods.UBound6(wArray, 1)
                        If wArray(i).cdMatricula = rsFunc("cdMatricula").Value And wArray(i).Sqcontrato = rsFunc("Sqcontrato").Value Then
                            Exit For
                        End If
                    Next i

                    ' An employee not yet in the list is appended with a zero share and takes its
                    ' filial from FGTSFuncionarios.
                    If i > VB6ArrayMethods.UBound6(wArray, 1) Then
                        ReDim Preserve wArray(0 To VB6ArrayMethods.UBound6(wArray, 1) + 1)
                        i = VB6ArrayMethods.UBound6(wArray, 1)
                        wArray(i).cdFilial = rsFunc("cdFilial").Value
                        wArray(i).cdMatricula = rsFunc("cdMatricula").Value
                        wArray(i).Sqcontrato = rsFunc("Sqcontrato").Value

                        wArray(i).vlEmpresa = 0
                        wArray(i).vlRAT = 0
                    End If

                    ' 02/01/2008
                    ' Tratamento para completar os decimais na divisao
                    If glbGuiaFGTS.vlBaseFGTSFolha > 0 Then
                        ' One cent moves from the remainder to the employee, in the direction of
                        ' the remainder's sign.
                        wArray(i).vlRAT = wArray(i).vlRAT + 0.01
                        glbGuiaFGTS.vlBaseFGTSFolha = glbGuiaFGTS.vlBaseFGTSFolha - 0.01
                    ElseIf glbGuiaFGTS.vlBaseFGTSFolha < 0 Then
                        wArray(i).vlRAT = wArray(i).vlRAT - 0.01
                        glbGuiaFGTS.vlBaseFGTSFolha = glbGuiaFGTS.vlBaseFGTSFolha + 0.01
                    End If


                    rsFunc.MoveNext()
                Loop
            Loop

            rsFunc.Close()

            ' Only entries with a nonzero share are written. Seeded entries that received nothing
            ' keep their earlier FGTSRateio row untouched.
            For i = 1 To VB6ArrayMethods.UBound6(wArray, 1)
                If wArray(i).vlRAT <> 0 Then

                    ' Esculhambação de ambiente Norte/Sul onde havia tabelas com nomes diferentes
                    ' transformei em uma única.
                    wSQL = "DELETE * FROM FGTSRateio"

                    wSQL = wSQL & " WHERE inCompetencia13 = " & If(bln13Salario, -1, 0)
                    ' The delete key is competence flag, matricula, contract and verba, with no
                    ' filial. This keeps at most one row per employee and verba even if the filial
                    ' changed.
                    wSQL = wSQL & " AND cdMatricula = " & wArray(i).cdMatricula
                    wSQL = wSQL & " AND sqContrato = " & wArray(i).Sqcontrato
                    wSQL = wSQL & " AND cdVerba = " & PVerba

                    If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    wSQL = "INSERT INTO FGTSRateio ("


                    wSQL = wSQL & " cdFilial,"

                    wSQL = wSQL & " cdMatricula,"

                    wSQL = wSQL & " sqContrato,"

                    wSQL = wSQL & " cdVerba,"

                    wSQL = wSQL & " inCompetencia13,"

                    wSQL = wSQL & " vlRateio"


                    wSQL = wSQL & ") VALUES ("

                    ' cdFilial comes from the list entry: from FGTSRateio for seeded entries,
                    ' otherwise from FGTSFuncionarios.
                    wSQL = wSQL & wArray(i).cdFilial


                    wSQL = wSQL & " ," & wArray(i).cdMatricula
                    wSQL = wSQL & " ," & wArray(i).Sqcontrato
                    wSQL = wSQL & " ," & PVerba
                    wSQL = wSQL & " ," & If(bln13Salario, -1, 0)
                    wSQL = wSQL & " ," & supConverteNumeroFormatoAmericano(wArray(i).vlRAT)
                    wSQL = wSQL & ")"

                    If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                End If

            Next
' Zero-gap groups jump here and continue with the next rate/filial group.
proximo_Rateio:

            rsFGTS.MoveNext()
        Loop

        rsFGTS.Close()

        ' The Work table is dropped only after every group has been processed.
        wSQL = "DROP TABLE " & wTabelaDeTrabalho
        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
            Exit Sub
        End If

        Exit Sub
    End Sub

End Module
