' Builds the per-company payroll detail for a reporting period and writes the IDE identification
' file. For each company that has rows in the given work table, its FichaFinanceira entries for
' the period are copied into a scratch table. The Rescisao, Ferias, Complementar and Adiantamento
' routines then prune and adjust those entries in a fixed order, and the result is handed to
' mGeraFLPGO_Detalhe_Monta. The properties expose class-level state shared across the partial
' class: the competence, a cancel flag, the remittance control number, the municipality code and
' the criticism object. Inicializa must run before anything that uses Critica, such as mGeraIDE,
' and Finaliza releases it.
Imports VBLibrary
Imports SULibrary

Partial Friend Class clsSicom2021
    Implements ISicomGera

    'Periodo da geracao

    '===============================================================================================================
    Private Function mGeraFLPGO_Detalhe(parTabela As String, parTabelaDetalhe As String) As Boolean
        ' Returns True once every company in parTabela has been copied, adjusted and passed to
        ' mGeraFLPGO_Detalhe_Monta. It returns False at the first failing query or helper, and
        ' later companies are then left unprocessed. The scratch table named parTabela plus
        ' _FichaFinanceira is rebuilt for each company, so Monta must consume it before the next
        ' iteration drops it.
        Dim wCmdSQL As String
        Dim rsTMPEMPRESAS As DAORecordset
        Dim wTPCALCULO As String
        Dim wTabelaFichaFinanceira As String
        Dim wNomeDatabaseWork As String
        Dim wNomeDatabaseTMP As String
        Dim wOK As Boolean
        Dim wCont As Integer

        '------------------------------------------------------------------------------------------------
        'Identifica as empresas com cálculo realizado(Ficha Financeira) no período 
        '(Utilizado em Multiempresa)
        '------------------------------------------------------------------------------------------------

        wTabelaFichaFinanceira = parTabela & "_FichaFinanceira"

        ' Only companies with at least one row in parTabela are visited; the IN clause is appended
        ' below once the work database name is known.
        wCmdSQL = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"
        wNomeDatabaseWork = supRetornaParametro(SULibrary.modSUSQL.glbDataBaseODBC.Connect, "DATABASE", "")
        ' The work database name comes from the DATABASE parameter of the work connection string,
        ' which lets parTabela be read with a three-part name over the main connection.
        wNomeDatabaseTMP = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")

        wOK = False

        wOK = False

        wCmdSQL = wCmdSQL & " Where cdEmpresa IN (Select Distinct cdEmpresa From " & wNomeDatabaseTMP & ".dbo." & parTabela & ")"

        ' An empty result is not an error: the loop is skipped, the scratch table is dropped and
        ' the function still returns True.
        If supConsultaSQL(wCmdSQL, 0, glbDataBaseODBC, rsTMPEMPRESAS) = False Then
            mGeraFLPGO_Detalhe = False
            Exit Function
        End If

        While rsTMPEMPRESAS.EOF = False

            'Nome fisico da database da empresa
            mGera_Deleta_Tabela_GPWork(wTabelaFichaFinanceira)

            ' SELECT INTO needs the target table to be absent, hence the drop just above; each
            ' company therefore starts from a fresh copy.
            wCmdSQL = "Select FF.* Into " & wTabelaFichaFinanceira

            ' Rows come from the company's own physical database named in nmFisicoDB. The join
            ' limits them to the matrícula and contrato pairs listed in parTabela.
            wCmdSQL = wCmdSQL & " From " & rsTMPEMPRESAS!nmFisicoDB & ".dbo.FichaFinanceira FF"

            wCmdSQL = wCmdSQL & " Inner Join " & wNomeDatabaseTMP & ".dbo." & parTabela & " W ON (W.cdMatricula = FF.cdMatricula And W.sqContrato = FF.sqContrato)"

            ' Monthly rows (tpCalculo 9) are taken by competence date, and every other calculation
            ' type by payment date inside the competence month. The month end is the competência
            ' plus one month minus one day, so a competência on day 1 of a 30-day month spans days
            ' 1 to 30. If glfdtCompetencia is not a first day, the window runs from that day to
            ' the day before the same day of the next month.
            wCmdSQL = wCmdSQL & " WHERE ("


            'Folha Mensal
            wCmdSQL = wCmdSQL & "       (FF.dtCompetencia = #" & VB6Methods.Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# And tpCalculo = 9)"

            'Folha Complementar
            wCmdSQL = wCmdSQL & "      OR (FF.dtPagamento BETWEEN #" & VB6Methods.Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glfdtCompetencia)), "mm/dd/yyyy", 0, 0) & "# AND tpCalculo <> 9)"

            wCmdSQL = wCmdSQL & "       )"

            ' Rows with sqHabilitacao 0 are never copied, and W.CDEMPRESA restricts the join to
            ' the current company's rows of parTabela.
            wCmdSQL = wCmdSQL & "   AND FF.sqHabilitacao > 0"
            wCmdSQL = wCmdSQL & "   AND W.CDEMPRESA = " & rsTMPEMPRESAS!CdEmpresa

            If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = False Then
                mGeraFLPGO_Detalhe = False
                Exit Function
            End If

            ' The exceptions run before Monta, so Monta sees only the pruned and adjusted rows.
            If mGeraFLPGO_Detalhe_Excecoes(wTabelaFichaFinanceira, rsTMPEMPRESAS!nmFisicoDB) = False Then
                rsTMPEMPRESAS.Close()
                mGeraFLPGO_Detalhe = False
                Exit Function
            End If

            If mGeraFLPGO_Detalhe_Monta(wTabelaFichaFinanceira, parTabelaDetalhe, rsTMPEMPRESAS!CdEmpresa, rsTMPEMPRESAS!nmFisicoDB) = False Then
                rsTMPEMPRESAS.Close()
                mGeraFLPGO_Detalhe = False
                Exit Function
            End If

            rsTMPEMPRESAS.MoveNext()

        End While

        rsTMPEMPRESAS.Close()

        ' After the last company the scratch table is dropped; its contents live only between the
        ' exception step and Monta of each iteration.
        mGera_Deleta_Tabela_GPWork(wTabelaFichaFinanceira)

        mGeraFLPGO_Detalhe = True

    End Function

    '===============================================================================================================
    Private Function mGeraFLPGO_Detalhe_Excecoes(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        Dim wCmdSQL As String

        wCmdSQL = ""

        ' Any helper returning False stops the chain and leaves the result False. Order matters
        ' because Rescisao compares tpCalculo 1 rows against tpCalculo 9 rows, which Ferias and
        ' Complementar later delete or change.
        mGeraFLPGO_Detalhe_Excecoes = False

        If mGeraFLPGO_Detalhe_Excecoes_Rescisao(parTabelaFichaFinanceira, parNomeFisicoDB) = False Then
            Exit Function
        End If

        If mGeraFLPGO_Detalhe_Excecoes_Ferias(parTabelaFichaFinanceira, parNomeFisicoDB) = False Then
            Exit Function
        End If

        If mGeraFLPGO_Detalhe_Excecoes_Complementar(parTabelaFichaFinanceira, parNomeFisicoDB) = False Then
            Exit Function
        End If

        If mGeraFLPGO_Detalhe_Excecoes_Adiantamento(parTabelaFichaFinanceira, parNomeFisicoDB) = False Then
            Exit Function
        End If

        ' The final step removes the listed tpCalculo 9 verbas unconditionally. True is returned
        ' only if this delete also succeeds.
        wCmdSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        wCmdSQL = wCmdSQL & " WHERE tpCalculo = 9 "
        wCmdSQL = wCmdSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN (532,533,535,566,578)"

        If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = True Then
            mGeraFLPGO_Detalhe_Excecoes = True
        End If

    End Function
    '===============================================================================================================
    Private Function mGeraFLPGO_Detalhe_Excecoes_Ferias(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        ' Adjusts tpCalculo 9 rows against tpCalculo 3 rows of the same matrícula and contrato
        ' using four dependent statements. Each statement runs only if the previous one succeeded,
        ' and True requires all four to succeed.
        Dim wCmdSQL As String

        wCmdSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Ferias = False

        ' Step 1 deletes a tpCalculo 9 row when a tpCalculo 3 row has the same verba and exactly
        ' the same vlMensal, and that verba is listed in the company's TCMG_VERBA.
        wCmdSQL = wCmdSQL & " WHERE tpCalculo = 9 "
        wCmdSQL = wCmdSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        wCmdSQL = wCmdSQL & "     ("
        wCmdSQL = wCmdSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        wCmdSQL = wCmdSQL & "          Where FF2.tpCalculo = 3 "
        wCmdSQL = wCmdSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        wCmdSQL = wCmdSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        wCmdSQL = wCmdSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        wCmdSQL = wCmdSQL & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "
        wCmdSQL = wCmdSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        wCmdSQL = wCmdSQL & "     )"

        If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = True Then

            ' Step 2 handles a tpCalculo 9 row that has same-verba tpCalculo 3 rows of different
            ' value, subtracting the sum of those values. Example: 1000 with tpCalculo 3 rows of
            ' 300 and 200 becomes 500. Rows with an exact match are already gone after step 1, so
            ' the WHERE and the sum see the same tpCalculo 3 rows.
            wCmdSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
            wCmdSQL = wCmdSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="
            wCmdSQL = wCmdSQL & " ( vlMensal -"
            wCmdSQL = wCmdSQL & " ( Select sum(vlMensal)"
            wCmdSQL = wCmdSQL & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"


            wCmdSQL = wCmdSQL & "     Where FF2.tpCalculo = 3"
            wCmdSQL = wCmdSQL & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            wCmdSQL = wCmdSQL & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            wCmdSQL = wCmdSQL & "     And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
            wCmdSQL = wCmdSQL & "     And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
            wCmdSQL = wCmdSQL & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "
            wCmdSQL = wCmdSQL & " )"
            wCmdSQL = wCmdSQL & " )"

            wCmdSQL = wCmdSQL & " WHERE tpCalculo = 9"
            wCmdSQL = wCmdSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
            wCmdSQL = wCmdSQL & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
            wCmdSQL = wCmdSQL & "       Where FF2.tpCalculo = 3"
            wCmdSQL = wCmdSQL & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            wCmdSQL = wCmdSQL & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            wCmdSQL = wCmdSQL & "         And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
            wCmdSQL = wCmdSQL & "         And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
            wCmdSQL = wCmdSQL & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
            wCmdSQL = wCmdSQL & " )"

            If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = True Then

                ' Step 3 applies to a tpCalculo 9 row with verba 527, when 527 is in TCMG_VERBA
                ' and a tpCalculo 3 row with verba 555 exists for the contract. That row is
                ' reduced by the sum of the 555 values, so 400 minus 600 gives -200, which step 4
                ' turns into 0. If 555 is absent from TCMG_VERBA the sum is NULL, COALESCE yields
                ' 0, and the row is set to 0.
                wCmdSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
                wCmdSQL = wCmdSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="
                wCmdSQL = wCmdSQL & " COALESCE(( vlMensal -"
                wCmdSQL = wCmdSQL & " ( Select sum(vlMensal)"
                wCmdSQL = wCmdSQL & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"


                wCmdSQL = wCmdSQL & "     Where FF2.tpCalculo = 3"
                wCmdSQL = wCmdSQL & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
                wCmdSQL = wCmdSQL & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
                wCmdSQL = wCmdSQL & "     And FF2.cdVerba = 555"
                wCmdSQL = wCmdSQL & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "
                wCmdSQL = wCmdSQL & " )"
                wCmdSQL = wCmdSQL & " ),0)"

                wCmdSQL = wCmdSQL & " WHERE tpCalculo = 9"
                wCmdSQL = wCmdSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
                wCmdSQL = wCmdSQL & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
                wCmdSQL = wCmdSQL & "       Where FF2.tpCalculo = 9"
                wCmdSQL = wCmdSQL & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
                wCmdSQL = wCmdSQL & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
                wCmdSQL = wCmdSQL & "         And FF2.cdVerba = 527"
                wCmdSQL = wCmdSQL & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
                wCmdSQL = wCmdSQL & " )"

                'TCE não trata eventos de ferias negativo do regime anterior
                wCmdSQL = wCmdSQL & " AND Exists "
                wCmdSQL = wCmdSQL & "     (Select cdVerba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF3"
                wCmdSQL = wCmdSQL & "     Where FF3.tpCalculo = 3"
                wCmdSQL = wCmdSQL & "     And FF3.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
                wCmdSQL = wCmdSQL & "     And FF3.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
                wCmdSQL = wCmdSQL & "     And FF3.cdVerba = 555"
                wCmdSQL = wCmdSQL & " )"

                If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = True Then
                    ' Step 4 zeroes every negative vlMensal in the scratch table, whatever its
                    ' tpCalculo, not only the values produced by step 3.
                    wCmdSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
                    wCmdSQL = wCmdSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal = 0"
                    wCmdSQL = wCmdSQL & " WHERE vlMensal < 0"

                    If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = True Then
                        mGeraFLPGO_Detalhe_Excecoes_Ferias = True
                    End If
                End If
            End If
        End If

    End Function
    '===============================================================================================================
    Private Function mGeraFLPGO_Detalhe_Excecoes_Rescisao(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        ' Removes tpCalculo 1 rows in two passes. The second pass runs only if the first
        ' succeeded, and True requires both.
        Dim wCmdSQL As String

        wCmdSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Rescisao = False

        ' Pass 1 applies when a contract has a tpCalculo 1, sqHabilitacao 1 row with verba 1245 in
        ' a competence. Every tpCalculo 1 row of that contract and competence is then deleted, the
        ' 1245 row included.
        wCmdSQL = wCmdSQL & " WHERE tpCalculo = 1 "

        wCmdSQL = wCmdSQL & " AND Exists"
        wCmdSQL = wCmdSQL & "     ("
        wCmdSQL = wCmdSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        wCmdSQL = wCmdSQL & "          Where FF2.tpCalculo = 1 "
        wCmdSQL = wCmdSQL & "          And FF2.sqHabilitacao = 1 "
        wCmdSQL = wCmdSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        wCmdSQL = wCmdSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        wCmdSQL = wCmdSQL & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
        wCmdSQL = wCmdSQL & "          And FF2.cdVerba = 1245"
        wCmdSQL = wCmdSQL & "     )"


        If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = True Then
            ' Pass 2 deletes a remaining tpCalculo 1 row when the same verba appears as tpCalculo
            ' 9 with sqHabilitacao 1 for the same contract and competence, and is listed in
            ' TCMG_VERBA. The values are not compared.
            wCmdSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
            wCmdSQL = wCmdSQL & " WHERE tpCalculo = 1 "

            wCmdSQL = wCmdSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
            wCmdSQL = wCmdSQL & "     ("
            wCmdSQL = wCmdSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
            wCmdSQL = wCmdSQL & "          Where FF2.tpCalculo = 9 "
            wCmdSQL = wCmdSQL & "          And FF2.sqHabilitacao = 1 "
            wCmdSQL = wCmdSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            wCmdSQL = wCmdSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            wCmdSQL = wCmdSQL & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
            wCmdSQL = wCmdSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
            wCmdSQL = wCmdSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
            wCmdSQL = wCmdSQL & "     )"

            If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = True Then
                mGeraFLPGO_Detalhe_Excecoes_Rescisao = True
            End If
        End If

    End Function
    '===============================================================================================================
    Private Function mGeraFLPGO_Detalhe_Excecoes_Complementar(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        Dim wCmdSQL As String

        wCmdSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Complementar = False

        ' A tpCalculo 9 row marked inRetificacao 'B' is deleted when a tpCalculo 10 row of the
        ' same contract repeats its verba and exact vlMensal, and the verba is in TCMG_VERBA. Rows
        ' with any other inRetificacao value are kept.
        wCmdSQL = wCmdSQL & " WHERE tpCalculo = 9 "

        wCmdSQL = wCmdSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".inRetificacao = 'B'"
        wCmdSQL = wCmdSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        wCmdSQL = wCmdSQL & "     ("
        wCmdSQL = wCmdSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        wCmdSQL = wCmdSQL & "          Where FF2.tpCalculo = 10 "
        wCmdSQL = wCmdSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        wCmdSQL = wCmdSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        wCmdSQL = wCmdSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        wCmdSQL = wCmdSQL & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "
        wCmdSQL = wCmdSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        wCmdSQL = wCmdSQL & "     )"

        If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = True Then
            mGeraFLPGO_Detalhe_Excecoes_Complementar = True
        End If

    End Function
    '===============================================================================================================
    Private Function mGeraFLPGO_Detalhe_Excecoes_Adiantamento(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        Dim wCmdSQL As String

        wCmdSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Adiantamento = False

        ' Every tpCalculo 8 row is dropped unconditionally; such rows can only have been copied
        ' through the payment-date branch.
        wCmdSQL = wCmdSQL & " WHERE tpCalculo = 8 "

        If supExecutaSQL(wCmdSQL, 0, glbDataBaseWorkODBC) = True Then
            mGeraFLPGO_Detalhe_Excecoes_Adiantamento = True
        End If

    End Function

    '===============================================================================================================
    WriteOnly Property Cancela() As Boolean
        Set(b As Boolean)
            ' Shares glfCancelaGeracao with Cancelar; Inicializa resets it to False.
            glfCancelaGeracao = b
        End Set
    End Property

    '===============================================================================================================
    Property COMPETENCIA() As String Implements ISicomGera.COMPETENCIA
        Get
            ' The competence is held as a string in glfdtCompetencia and anchors the monthly
            ' window in mGeraFLPGO_Detalhe. It is separate from glfCompetenciaAtual, which
            ' SetCompetenciaGeracaoAtual sets.
            COMPETENCIA = glfdtCompetencia
        End Get
        Set(c As String)
            glfdtCompetencia = c
        End Set
    End Property

    '===============================================================================================================
    Property Cancelar As Boolean
        Get
            Cancelar = glfCancelaGeracao
        End Get
        Set(value As Boolean)
            glfCancelaGeracao = value
        End Set
    End Property

    '===============================================================================================================
    Property IdBaixaLogica() As Integer
        Get
            ' mGeraIDE writes this value zero-padded to 20 digits as the remittance control code,
            ' both in its query and in the file.
            IdBaixaLogica = glfIdBaixaLogica
        End Get
        Set(value As Integer)
            glfIdBaixaLogica = value
        End Set
    End Property

    '===============================================================================================================
    Property MunicipioTCE() As Integer
        Get
            ' mGeraIDE overwrites this with the identifier read from TCMG_ORGAO.
            MunicipioTCE = glfcdMunicipio
        End Get
        Set(i As Integer)
            glfcdMunicipio = i
        End Set
    End Property

    '===============================================================================================================
    Property Critica As ISicomCriticas
        Get
            Critica = glfCritica
        End Get
        Set(value As ISicomCriticas)
            glfCritica = value
        End Set
    End Property
    ''' <summary>
    ''' Alias of Critica: both properties read and write the same glfCritica.
    ''' </summary>
    Property Critica2 As ISicomCriticas
        Get
            Critica2 = glfCritica
        End Get
        Set(value As ISicomCriticas)
            glfCritica = value
        End Set
    End Property
    '===============================================================================================================
    Sub Inicializa()

        ' The criticism object is built from parDataCompetenciaInicial and
        ' parDataCompetenciaFinal, so those must hold their values first. A new object replaces
        ' any previous one without that one's Finaliza being called.
        glfCritica = New clsSicomCriticas2021(parDataCompetenciaInicial, parDataCompetenciaFinal)
        glfCritica.Inicializa()

        glfCancelaGeracao = False

    End Sub
    '===============================================================================================================
    Sub Finaliza()

        ' After this, Critica returns Nothing, so Inicializa must run again before another
        ' generation uses it.
        glfCritica.Finaliza()
        glfCritica = Nothing

    End Sub
    '===============================================================================================================

    Sub SetCompetenciaGeracaoAtual(COMPETENCIA As Date)

        ' Stored apart from COMPETENCIA; EhCompetenciaMaiorIgual2019 tests its year.
        glfCompetenciaAtual = COMPETENCIA

    End Sub

    '===============================================================================================================
    Public Function EhCompetenciaMaiorIgual2019() As Boolean

        ' If SetCompetenciaGeracaoAtual was never called, the Date default has year 1 and the
        ' result is False.
        Dim wanoCompetencia As Short = Year(glfCompetenciaAtual)

        EhCompetenciaMaiorIgual2019 = False

        If wanoCompetencia >= 2019 Then
            EhCompetenciaMaiorIgual2019 = True
        End If

    End Function

    '===============================================================================================================
    Public Function mGeraIDE(parExercicio As Short, parMes As Short) As Short
        ' Writes IDE.CSV in glfDiretorio as a single semicolon-separated line. Returns 0 when
        ' Critica reports IDE criticisms, and -99 after an error or when removing the final line
        ' break fails. A successful write returns -1, because nothing changes the initial value on
        ' that path.
        Dim wCmdSQL As String
        Dim rsDados As DAORecordset
        Dim wLinha As String
        Dim wSequencial As Short

        wCmdSQL = ""
        wLinha = ""
        mGeraIDE = -1

        On Error GoTo L__mGeraIDE_Erro

        ' The period, today's date, CNPJ and control code are selected as literals next to the
        ' TCMG_ORGAO columns, so ValidarCamposIDE can check them all in one recordset. Only the
        ' current row is written.
        wCmdSQL = "SELECT CD_MUNICIPIO_TCMG AS codIdentificador, "
        wCmdSQL = wCmdSQL & parExercicio & " as exercicioReferencia, "
        wCmdSQL = wCmdSQL & parMes & " as mesReferencia, "
        wCmdSQL = wCmdSQL & "#" & VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0) & "#" & " as dataGeracao,"
        wCmdSQL = wCmdSQL & "CD_ORGAO_TCMG as codOrgao, "
        wCmdSQL = wCmdSQL & "TP_ORGAO as tipoOrgao, "
        wCmdSQL = wCmdSQL & Trim(glbNrInscricao) & " as cnpj, "
        wCmdSQL = wCmdSQL & VB6Methods.Format6(IdBaixaLogica, "00000000000000000000", 0, 0) & " as codControleRemessa "
        wCmdSQL = wCmdSQL & "FROM TCMG_ORGAO"

        If Not supCreateRecordset(wCmdSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpSnapShot, glbPlataforma, rsDados) Then GoTo L__mGeraIDE_Erro

        Call Critica.ValidarCamposIDE(rsDados)

        ' When a criticism exists no file is opened; the Fim label closes the recordset if it is
        ' not at EOF.
        If Critica.ExisteCritica(Critica.IDE) Then
            mGeraIDE = 0
            GoTo L__mGeraIDE_Fim
        End If

        wSequencial = VB6FileMethods.FreeFile6(0)

        VB6FileMethods.FileOpen6(wSequencial, glfDiretorio & "\IDE.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Field widths are: identifier 5, CNPJ 14, codOrgao 3, tipoOrgao 2, exercise as given,
        ' month 2, date as ddmmyyyy, control code 20. For example, month 3 is written as 03.
        wLinha = VB6Methods.Format6(rsDados!codIdentificador, "00000", 0, 0) & ";"
        wLinha = wLinha & VB6Methods.Format6(Trim(glbNrInscricao), "00000000000000", 0, 0) & ";"
        wLinha = wLinha & VB6Methods.Format6(rsDados!codOrgao, "000", 0, 0) & ";"
        wLinha = wLinha & VB6Methods.Format6(rsDados!tipoOrgao, "00", 0, 0) & ";"
        wLinha = wLinha & parExercicio & ";"
        wLinha = wLinha & VB6Methods.Format6(parMes, "00", 0, 0) & ";"
        wLinha = wLinha & VB6Methods.Format6(rsDados!dataGeracao, "ddmmyyyy", 0, 0) & ";"
        wLinha = wLinha & VB6Methods.Format6(IdBaixaLogica, "00000000000000000000", 0, 0)

        Me.glfcdMunicipio = rsDados!codIdentificador

        rsDados.Close()

        VB6FileMethods.FilePrintLine6(wSequencial, wLinha)

        VB6FileMethods.FileClose6(wSequencial)

        ' Only True here ends in success; False falls through into the error block and yields -99.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\IDE.CSV") = True Then
            Exit Function
        End If

L__mGeraIDE_Erro:

        ' The error path rolls back through supRollback, shows the translated Err message and then
        ' continues into the Fim cleanup, which closes the file.
        supRollback()

        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)

        mGeraIDE = -99

L__mGeraIDE_Fim:

        VB6FileMethods.FileClose6(wSequencial)

        If rsDados.EOF = False Then
            rsDados.Close()
        End If

    End Function

End Class
