' Marks verbas whose formula base draws on a person-level incidence and keeps a work table that
' totals verba amounts per person across all of that person's contracts. The two subIdentifica
' routines set inValorPessoa = 2 on arrayVerbaFicha entries, reading either the current tables or
' the _Historico tables for the calculation month. subCriaTabelaVerbaPessoa creates and empties
' the table named by LocTabelaWorkVerbaPessoa, subGravaVerbaPessoa inserts or accumulates rows,
' subAtualizaMaiorMatriculaBasePessoa moves type-2 rows onto one contract, and
' subProcessaVerbaFormulaPessoa reads the sums back into arrayVerbaFicha. Every query shares the
' global glbSQL/glcSQLCalculo text and the glbSnapShot recordset, so one routine's recordset is
' closed before the next opens it.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports Torravo.GP.modComum
Imports Torravo.GP.modCALCULO
Imports Torravo.GP.modFOLHA

Module modIncidenciaPessoa
    ''' <summary>
    ''' Index into arrayVerbaFicha that subGravaVerbaPessoa reads to test the inValorPessoa flag.
    ''' </summary>
    Private Y As Short
    ''' <summary>
    ''' Finds verbas whose formula (code below 9000) has a VM, VI or VB base component pointing at a
    ''' verba with inValorPessoa = -1 in INCIDENCIACALCULO, and flags each one with inValorPessoa =
    ''' 2 in memory. The value 2 is what subProcessaVerbaFormulaPessoa, subGravaVerbaPessoa and
    ''' funIncidenciaPessoaVerbaPagamento test for.
    ''' </summary>
    Public Sub subIdentificaVerbaPagamentoporPessoa()
        glbSQL = " select verba.cdVerba from BaseFormula inner join Verba on Verba.CdFormula = BaseFormula.CdFormula"
        glbSQL = glbSQL & " inner join INCIDENCIACALCULO on INCIDENCIACALCULO.cdVerba = BaseFormula.CdConteudo"
        glbSQL = glbSQL & " where TpLancamento in ('VM','VI','VB')"
        glbSQL = glbSQL & " and INCIDENCIACALCULO.inValorPessoa = -1"
        glbSQL = glbSQL & " AND BaseFormula.CdFormula < 9000"
        'pessoa
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            ' The loop runs only when the query opened. A verba returned by several base rows is
            ' simply set to 2 again.
            While Not glbSnapShot.EOF
                ' Each returned code is mapped through arrayVerbaApontador to its slot in
                ' arrayVerbaFicha, so every returned cdVerba needs a pointer entry there.
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdverba").Value).Apontador).inValorPessoa = 2
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
        End If
    End Sub
    ''' <summary>
    ''' Does the same marking as subIdentificaVerbaPagamentoporPessoa, but against the _Historico
    ''' tables. Each of those tables is restricted to the month and year of glcDataCalculo, so only
    ''' the formulas and incidences stored for that competence are used.
    ''' </summary>
    Public Sub subIdentificaVerbaPagamentoporPessoaFolhaComplementar()
        glbSQL = " select verba_Historico.cdVerba from BaseFormula_Historico inner join verba_Historico on verba_Historico.CdFormula = BaseFormula_Historico.CdFormula"
        glbSQL = glbSQL & " inner join INCIDENCIACALCULO_Historico on INCIDENCIACALCULO_Historico.cdVerba = BaseFormula_Historico.CdConteudo"
        glbSQL = glbSQL & " where TpLancamento in ('VM','VI','VB')"
        glbSQL = glbSQL & " and INCIDENCIACALCULO_Historico.inValorPessoa = -1"
        glbSQL = glbSQL & " AND BaseFormula_Historico.CdFormula < 9000"
        ' The same month and year numbers are applied to all three history tables, so the joins
        ' only pair rows of the same competence.
        glbSQL = glbSQL & " and Verba_Historico.nrMes = " & Month(glcDataCalculo)
        glbSQL = glbSQL & " and Verba_Historico.nrAno = " & Year(glcDataCalculo)
        glbSQL = glbSQL & " and BaseFormula_Historico.nrMes = " & Month(glcDataCalculo)
        glbSQL = glbSQL & " and BaseFormula_Historico.nrAno = " & Year(glcDataCalculo)
        glbSQL = glbSQL & " and INCIDENCIACALCULO_Historico.nrMes = " & Month(glcDataCalculo)
        glbSQL = glbSQL & " and INCIDENCIACALCULO_Historico.nrAno = " & Year(glcDataCalculo)
        'pessoa
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            While Not glbSnapShot.EOF
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdverba").Value).Apontador).inValorPessoa = 2
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets TemOutrosContratos = 1 on every row of the given table whose person has another
    ''' Funcionario record that is still active in the calculation month. That record must differ
    ''' from the row in matrícula or in contract number. The update leaves other rows untouched, so
    ''' they keep whatever value they already had.
    ''' </summary>
    Public Sub subIdentificaPessoaOutrosContratos(PLocNomeTabelaValida)

        'definir para os lançamentos da tabela WORK.. se existe outro vinculo
        'na WORK (referente a folha de calculo) ou ainda se existe rescisão ou folha em outro vinculo
        glcSQLCalculo = " Update " & PLocNomeTabelaValida
        glcSQLCalculo = glcSQLCalculo & " Set TemOutrosContratos = 1 "
        glcSQLCalculo = glcSQLCalculo & " where exists(Select cdMatricula from Funcionario as F1"
        glcSQLCalculo = glcSQLCalculo & " where  F1.cdPessoa = " & PLocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " and (F1.cdMatricula <> " & PLocNomeTabelaValida & ".cdMatricula"
        ' The parentheses group the OR, so a different matrícula alone or a different sqContrato
        ' alone each counts as another contract.
        glcSQLCalculo = glcSQLCalculo & " or F1.sqContrato <> " & PLocNomeTabelaValida & ".sqContrato)"
        glcSQLCalculo = glcSQLCalculo & "    and ((F1.dtCalcRescisao is null) "
        ' A contract counts as active when it has no rescission calculation date, or when that
        ' date is on or after glcDataCalculo. Dates are written as #mm/dd/yyyy# literals.
        glcSQLCalculo = glcSQLCalculo & "    OR (F1.dtCalcRescisao >= #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# ))"
        ' The admission limit is glcDataCalculo plus one month minus one day. From the 1st of a
        ' month this gives that month's last day; from the 15th it gives the 14th of the next
        ' month.
        glcSQLCalculo = glcSQLCalculo & "    AND (F1.dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)), "mm/dd/yyyy", 0, 0) & "# )"
        glcSQLCalculo = glcSQLCalculo & " )"
        ' Runs as an action query, and the result of supCreateRecordset is not checked.
        Call supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma)

    End Sub
    ''' <summary>
    ''' Sums the work-table rows for the current person, competence, calculation type and the verba
    ''' at arrayVerbaSequencia(x), across all of the person's contracts. Each amount goes into a
    ''' ByRef total by inRetificacao: 'B' into PlocValor, 'C' into PlocValorC, and any other code
    ''' into PlocValorD. The caller's values are added to, not replaced.
    ''' </summary>
    Public Sub subProcessaVerbaFormulaPessoa(ByRef PlocValor, ByRef PlocValorC, ByRef PlocValorD, ByRef PglcForm_ValorBase, PlocinNaoTransitaRescFolha)
        glbSQL = " Select * from " & LocTabelaWorkVerbaPessoa
        glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
        glbSQL = glbSQL & "   and dtCompetencia =#" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and tpcalculo =" & GlcTipoCalculo
        glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaSequencia(x).cdVerba
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
        End If
        While Not glbSnapShot.EOF
            'mudança na verba com retificação talves seja necesasrio entra aqui 
            If glbSnapShot("inRetificacao").Value = "B" Then
                ' Example: rows B 100, C 30 and B 50 add 150 to PlocValor and 30 to PlocValorC,
                ' and leave PlocValorD unchanged.
                PlocValor = PlocValor + glbSnapShot("VlMensal").Value
            ElseIf glbSnapShot("inRetificacao").Value = "C" Then
                PlocValorC = PlocValorC + glbSnapShot("VlMensal").Value
            Else
                ' Any code other than B or C lands here, including D.
                PlocValorD = PlocValorD + glbSnapShot("VlMensal").Value
            End If
            'projeto pessoa - verba que incide diretamente na pessoa (verbas enviadas no INSERT manual
            'no cadastro de funcionário estarão identificadas no cadastro de verba como 2
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inValorPessoa = 2 AndAlso
             Not (glbSnapShot("cdMatricula").Value = sncFuncionario("cdMatricula").Value And
             glbSnapShot("Sqcontrato").Value = sncFuncionario("Sqcontrato").Value) Then 'principalmente quando em mais de um vinculo
                'esta verba sera calculada somente UMA
                '#######Isto é foi uma mudança grande trocar o nome da variavel inMovtoBaseFMovimento ######
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N"
                ' A single row from a different matrícula/contract pair is enough to disable a
                ' person-flagged verba for the current contract, in both the movement and the
                ' process flags.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
            End If
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()
        ' Only verbas not flagged 2 receive the accumulated totals. A flagged verba keeps the
        ' vlIntegral it already had, or 0 if the loop above disabled it.
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inValorPessoa <> 2 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = PlocValor
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = PlocValorC
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = PlocValorD
            ' PglcForm_ValorBase is reset for the caller only on this path.
            PglcForm_ValorBase = 0
            ' When GlcTipoCalculo is 9 and the installation flag inNaoTransitaRescFolha is set,
            ' tpCalculo 1 amounts already in FichaFinanceira are added on top of the totals just
            ' stored. These amounts come from any of the person's contracts in this competence.
            If GlcTipoCalculo = 9 And snpInstalacaoGeral("inNaoTransitaRescFolha").Value Then 'retorno de rescisao entra em folha - NÃO soma rescisao na base da folha
                glbSQL = "Select vlMensal,vlIntegral,inRetificacao from FichaFinanceira inner Join Funcionario"
                glbSQL = glbSQL & " on Funcionario.cdMatricula = FichaFinanceira.cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = FichaFinanceira.sqContrato"
                glbSQL = glbSQL & " where Funcionario.cdPessoa =" & sncFuncionario("cdPessoa").Value
                glbSQL = glbSQL & "   and dtCompetencia =#" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaSequencia(x).cdVerba
                glbSQL = glbSQL & "   and tpCalculo = 1" 'somente o rescisorio deste calculo
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
                End If
                While Not glbSnapShot.EOF
                    ' Unlike the first loop, only B, C and D are added here, and rows with any
                    ' other code are skipped.
                    If glbSnapShot("inRetificacao").Value = "B" Then
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral += glbSnapShot("VlMensal").Value
                    ElseIf glbSnapShot("inRetificacao").Value = "C" Then
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC += glbSnapShot("VlMensal").Value
                    ElseIf glbSnapShot("inRetificacao").Value = "D" Then
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD += glbSnapShot("VlMensal").Value
                    End If
                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' For each person with rows in the work table, picks one of their contracts and moves every
    ''' cdTipoVerbaPagamento = 2 row of that person onto it. Afterwards the person-level amounts sit
    ''' under a single matrícula/contract pair.
    ''' </summary>
    Public Sub subAtualizaMaiorMatriculaBasePessoa() 'projeto pessoa - Somatório dos cálculos sem distorce, apuração diferente dos resultados da ficha financeira
        ' TotalFun counts all Funcionario records of the person and TotalDem counts those with a
        ' rescission date. Because both depend only on cdPessoa, DISTINCT reduces the result to
        ' one row per person.
        glbSQL = "Select distinct cdPessoa, "
        glbSQL = glbSQL & "(select COUNT(1) from Funcionario as F1"
        glbSQL = glbSQL & " where F1.CdPessoa = FW.cdPessoa) as TotalFun,"
        glbSQL = glbSQL & " (select COUNT(1) from Funcionario as F2"
        glbSQL = glbSQL & " where F2.CdPessoa = FW.cdPessoa and not(F2.dtRescisao is null)) as TotalDem"
        glbSQL = glbSQL & " from Funcionario as FW"
        glbSQL = glbSQL & " where exists(Select cdMatricula from " & LocTabelaWorkVerbaPessoa & " as FP"
        glbSQL = glbSQL & " where FP.cdMatricula = FW.cdMatricula"
        glbSQL = glbSQL & " and FP.Sqcontrato = FW.Sqcontrato)"
        ' The outer query goes into snpWork, so the inner queries can reuse glbSnapShot without
        ' losing the outer position.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, snpWork) Then
            While Not snpWork.EOF
                'projeto pessoa ajuste para alguns clientes que vinham de sistemas independentes e mesmo em mais de um vinculo trabalhava com matrucula diferente
                glbSQL = " Select cdMatricula, sqContrato, cdPessoa from " & LocTabelaWorkVerbaPessoa
                glbSQL = glbSQL & " where cdPessoa =" & snpWork("cdPessoa").Value
                ' If some contract is still active (the counts differ), only work rows with no
                ' rescission date are candidates; if every contract is rescinded, all rows are.
                ' For example, TotalFun 3 and TotalDem 1 adds the dtRescisao filter.
                If snpWork("TotalFun").Value <> snpWork("TotalDem").Value Then
                    glbSQL = glbSQL & " and dtRescisao is null"
                End If
                ' The sort is by the numeric sum, descending, so the first row is the pair with
                ' the largest sum. Matrícula 500 with contract 2 (502) wins over 480 with contract
                ' 10 (490).
                glbSQL = glbSQL & " order by (cdMatricula+sqContrato) desc"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
                End If
                ' Only the first row is used. The update rewrites all of the person's type-2 rows
                ' whatever contract they currently carry.
                If Not glbSnapShot.EOF Then
                    glbSQL = " update " & LocTabelaWorkVerbaPessoa
                    glbSQL = glbSQL & " set cdMatricula = " & glbSnapShot("cdMatricula").Value
                    glbSQL = glbSQL & ", sqContrato =" & glbSnapShot("Sqcontrato").Value
                    glbSQL = glbSQL & " where cdPessoa =" & glbSnapShot("cdPessoa").Value
                    glbSQL = glbSQL & "   and cdTipoVerbaPagamento = 2"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
                    End If
                End If
                ' Closed inside the outer loop, before snpWork advances, because the next person's
                ' query reopens glbSnapShot.
                glbSnapShot.Close()
                snpWork.MoveNext()
            End While
            snpWork.Close()
        End If
    End Sub

    ''' <summary>
    ''' Records one verba amount for one contract in the work table, keyed by person, contract,
    ''' competence, retification code, calculation type and verba. Nothing is written when
    ''' PLocInMultiContrato is true. When arrayVerbaFicha(Y) is flagged 2, the row is still written,
    ''' but both amounts are zero.
    ''' </summary>
    Public Sub subGravaVerbaPessoa(PLocInMultiContrato, PcdPessoa, PcdMatricula, PsqContrato, PGlcDtRescisao, PGlcDataCalculo, pInRetificacao, PGlcTipoCalculo, PcdTipoVerbaPagamento, PcdVerba, pVlIntegral, PvlMensal)

        If Not CBool(PLocInMultiContrato) Then
            If arrayVerbaFicha(Y).inValorPessoa = 2 Then 'verba paga diretamente na pessoa não deve entrar pró-labore no vinculo (Insert de Verba Manual no cadastro basicos)
                pVlIntegral = 0
                PvlMensal = 0
            End If
            ' The existence check includes matrícula and contract. The update below matches only
            ' on person, competence, code, type and verba, the columns of the index built in
            ' subCriaTabelaVerbaPessoa.
            glbSQL = " Select * from " & LocTabelaWorkVerbaPessoa
            glbSQL = glbSQL & " where cdPessoa =" & PcdPessoa
            glbSQL = glbSQL & "   and cdMatricula =" & PcdMatricula
            glbSQL = glbSQL & "   and sqContrato =" & PsqContrato
            glbSQL = glbSQL & "   and dtCompetencia =#" & Format6(PGlcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and inRetificacao ='" & pInRetificacao & "'"
            glbSQL = glbSQL & "   and tpcalculo =" & PGlcTipoCalculo
            glbSQL = glbSQL & "   and cdVerba =" & PcdVerba
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            End If
            If glbSnapShot.EOF Then
                glbSQL = "Insert into " & LocTabelaWorkVerbaPessoa
                glbSQL = glbSQL & " (cdPessoa,"
                glbSQL = glbSQL & "cdMatricula,"
                glbSQL = glbSQL & "sqContrato,"
                glbSQL = glbSQL & "dtRescisao,"
                glbSQL = glbSQL & "dtCompetencia,"
                glbSQL = glbSQL & "inRetificacao,"
                glbSQL = glbSQL & "tpCalculo,"
                glbSQL = glbSQL & "cdTipoVerbaPagamento,"
                glbSQL = glbSQL & "cdVerba,"
                glbSQL = glbSQL & "vlIntegral,"
                glbSQL = glbSQL & "vlMensal) Values ("
                glbSQL = glbSQL & PcdPessoa
                glbSQL = glbSQL & "," & PcdMatricula
                glbSQL = glbSQL & "," & PsqContrato
                ' Anything IsDate6 does not accept as a date is written as SQL Null.
                If IsDate6(PGlcDtRescisao) Then
                    glbSQL = glbSQL & ",#" & Format6(PGlcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & ",Null"
                End If
                glbSQL = glbSQL & ",#" & Format6(PGlcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ",'" & pInRetificacao & "'"
                glbSQL = glbSQL & "," & PGlcTipoCalculo
                glbSQL = glbSQL & "," & PcdTipoVerbaPagamento
                glbSQL = glbSQL & "," & PcdVerba
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(pVlIntegral)
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(PvlMensal)
                glbSQL = glbSQL & ")"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
                End If
            Else
                'update
                glbSQL = " Update " & LocTabelaWorkVerbaPessoa
                ' Existing rows accumulate: a call with vlIntegral 40 on a row holding 60 leaves
                ' 100, and vlMensal grows the same way.
                glbSQL = glbSQL & " set vlIntegral = vlIntegral +" & supConverteNumeroFormatoAmericano(pVlIntegral)
                glbSQL = glbSQL & ", vlMensal = vlMensal +" & supConverteNumeroFormatoAmericano(PvlMensal)
                glbSQL = glbSQL & " where cdPessoa =" & PcdPessoa
                glbSQL = glbSQL & "   and dtCompetencia =#" & Format6(PGlcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and inRetificacao ='" & pInRetificacao & "'"
                glbSQL = glbSQL & "   and tpcalculo =" & PGlcTipoCalculo
                glbSQL = glbSQL & "   and cdVerba =" & PcdVerba
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
                End If
            End If
            ' Closed after either branch, because the select above opened glbSnapShot in both
            ' cases.
            glbSnapShot.Close()

        End If

    End Sub
    ''' <summary>
    ''' Creates the per-person work table and its index on the five key columns, then deletes every
    ''' row, so each run starts from an empty table. None of the step results are checked. The
    ''' delete runs regardless, so a table left from an earlier run is still emptied.
    ''' </summary>
    Public Sub subCriaTabelaVerbaPessoa(PTabelaWorkVerbaPessoa)
        'projeto Pessoa
        'cria a tabela 
        glcSQLCalculo = "CREATE TABLE " & PTabelaWorkVerbaPessoa & " ("
        glcSQLCalculo = glcSQLCalculo & "cdPessoa DOUBLE,"
        glcSQLCalculo = glcSQLCalculo & "cdMatricula INTEGER,"
        glcSQLCalculo = glcSQLCalculo & "sqContrato INTEGER,"
        glcSQLCalculo = glcSQLCalculo & "dtRescisao DATETIME,"
        glcSQLCalculo = glcSQLCalculo & "dtCompetencia DATETIME,"
        glcSQLCalculo = glcSQLCalculo & "inRetificacao VARCHAR(1),"
        glcSQLCalculo = glcSQLCalculo & "tpCalculo INTEGER,"
        glcSQLCalculo = glcSQLCalculo & "cdTipoVerbaPagamento INTEGER,"
        glcSQLCalculo = glcSQLCalculo & "cdVerba INTEGER,"
        glcSQLCalculo = glcSQLCalculo & "vlIntegral DOUBLE,"
        glcSQLCalculo = glcSQLCalculo & "vlMensal DOUBLE)"
        Call supCreateRecordset(glcSQLCalculo, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma)
        'cria uma chave
        glcSQLCalculo = "CREATE INDEX Ch" & PTabelaWorkVerbaPessoa & " ON " & PTabelaWorkVerbaPessoa
        glcSQLCalculo = glcSQLCalculo & " (cdPessoa,dtCompetencia,inRetificacao,tpCalculo,cdVerba)"
        Call supCreateRecordset(glcSQLCalculo, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma)
        'Limpa a tabela
        glcSQLCalculo = "Delete * from " & PTabelaWorkVerbaPessoa
        Call supCreateRecordset(glcSQLCalculo, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma)
    End Sub
    ''' <summary>
    ''' Returns -1 when all of these hold: the verba at arrayVerbaSequencia(x) is flagged 2, the
    ''' current employee has TemOutrosContratos = 1 and TemRescisaoOutras = 0, and GlcTipoCalculo is
    ''' 1. Every other case returns 0; for example, the same flagged verba under GlcTipoCalculo 9
    ''' returns 0.
    ''' </summary>
    Public Function funIncidenciaPessoaVerbaPagamento() As Short
        'para a tabela pessoa
        'verificar SE A VERBA PAGA DIRETAMENTE NA PESSOA (NÃO COMPOR PRO-LABORE)
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inValorPessoa = 2 Then 'Ver a propriedade verba
            'especifica que é paga diretamente na pessoa (2)
            'saber nesta rotina se a pessoa TEMOUTROSCONTRATO ou seja multi-vinculo parar a ficha financeira
            If sncFuncionario("TemOutrosContratos").Value = 1 AndAlso
                (sncFuncionario("TemRescisaoOutras").Value = 0 And GlcTipoCalculo = 1) Then 'somente para a folha
                'para ser pago esta verba diretamente na pessoa NÂO pode ter rescisao no outro vinculo no mes de calculo
                'se tiver os calculos da folha destes outros vinculos ja terão incluido esta verba no layout da pessoa
                funIncidenciaPessoaVerbaPagamento = -1 'nesta incidencia não pode paga e sim somente informar internam para a pessoa
            Else
                funIncidenciaPessoaVerbaPagamento = 0
            End If
        Else
            funIncidenciaPessoaVerbaPagamento = 0
        End If
        'fim pessoa
    End Function

End Module
