' Builds, per company, a work table of FichaFinanceira rows for the contracts listed in a given
' work table and the current competence month. It then prunes and adjusts those rows through a
' fixed chain of exception queries before handing each company's batch to
' mGeraFLPGO_Detalhe_Monta. The code also writes the single-line IDE.CSV record and exposes
' properties backed by class-level fields. The generation routines read that shared state:
' glfdtCompetencia drives the date window, glfCritica validates the IDE data, and glfDiretorio
' sets the output folder. Inicializa has to run before mGeraIDE, because mGeraIDE calls into
' Critica.
Imports VBLibrary
Imports SULibrary

Partial Class clsSicom2020
    Implements ISicomGera

    ''' <summary>
    ''' Loops over the companies in ROLEMPRESAS that appear in parTabela and rebuilds the same work
    ''' table for each one. It returns True only after every company passes both the exception step
    ''' and Monta. Any failure returns False at once. With no matching companies the loop is
    ''' skipped, the table is dropped and the result is True.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe(ByVal parTabela As String, ByVal parTabelaDetalhe As String) As Boolean

        Dim lRsEmpresa As DAORecordset
        Dim lBlnRetorno As Boolean
        Dim lSQL As String
        Dim lTabela As String
        Dim lNomeFisicoDBEmpresa As String
        Dim lNomeFisicoDBSistema As String

        lSQL = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"
        ' The work table name is derived from the input table, for example parTabela "ABC" gives
        ' "ABC_FichaFinanceira".
        lTabela = parTabela & "_FichaFinanceira"

        lNomeFisicoDBSistema = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        ' The work database name comes from the DATABASE parameter of the work connection string.
        ' It lets queries run on one connection while naming parTabela as database.dbo.table.
        lNomeFisicoDBEmpresa = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")

        mGeraFLPGO_Detalhe = False
        lBlnRetorno = False

        ' The subquery limits the loop to companies that have at least one row in parTabela.
        lSQL = lSQL & " Where cdEmpresa IN (Select Distinct cdEmpresa From " & lNomeFisicoDBEmpresa & ".dbo." & parTabela & ")"

        If Not supConsultaSQL(lSQL, 0, glbDataBaseODBC, lRsEmpresa) Then Exit Function

        Do Until lRsEmpresa.EOF
            ' SELECT INTO creates the table, so any table left by the previous company or an
            ' earlier run has to be dropped first.
            Call mGera_Deleta_Tabela_GPWork(lTabela)

            lSQL = "Select FF.* Into " & lTabela
            ' Rows are copied from the FichaFinanceira table in the company's own physical
            ' database, named by nmFisicoDB. Because the statement runs on the work connection,
            ' the new table is created in the work database.
            lSQL = lSQL & " From " & lRsEmpresa("nmFisicoDB").Value & ".dbo.FichaFinanceira FF"

            ' The join keeps only matricula and contrato pairs that are listed in parTabela.
            lSQL = lSQL & " Inner Join " & lNomeFisicoDBEmpresa & ".dbo." & parTabela & " W" & _
                            " ON (W.cdMatricula = FF.cdMatricula" & _
                            " And W.sqContrato = FF.sqContrato)"

            lSQL = lSQL & " WHERE ("

            ' tpCalculo 9 rows are chosen by exact competence date, and all other rows by payment
            ' date within the month. For a competence of 03/01/2020 the window is 03/01/2020 to
            ' 03/31/2020, which is one month later (04/01) minus one day.
            lSQL = lSQL & "       (FF.dtCompetencia = #" & VB6Methods.Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# And tpCalculo = 9)"
            lSQL = lSQL & "      OR (FF.dtPagamento BETWEEN #" & VB6Methods.Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glfdtCompetencia)), "mm/dd/yyyy", 0, 0) & "# AND tpCalculo <> 9)"

            lSQL = lSQL & "       )"

            lSQL = lSQL & "   AND FF.sqHabilitacao > 0"

            ' parTabela can hold contracts from several companies, so the join is also restricted
            ' to the company of the current loop pass.
            lSQL = lSQL & "   AND W.CDEMPRESA = " & lRsEmpresa("CdEmpresa").Value

            If Not supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then Exit Function
            ' Exceptions must run before Monta, because they delete and rewrite rows that Monta
            ' then reads from the same table.
            If Not mGeraFLPGO_Detalhe_Excecoes(lTabela, lRsEmpresa("nmFisicoDB").Value) Then
                lRsEmpresa.Close()
                Exit Function
            End If
            If Not mGeraFLPGO_Detalhe_Monta(lTabela, parTabelaDetalhe, CShort(lRsEmpresa("CdEmpresa").Value), lRsEmpresa("nmFisicoDB").Value) Then
                lRsEmpresa.Close()
                Exit Function
            End If
            lRsEmpresa.MoveNext()
        Loop

        lRsEmpresa.Close()

        ' On success no work table is left behind.
        Call mGera_Deleta_Tabela_GPWork(lTabela)

        lBlnRetorno = True
        mGeraFLPGO_Detalhe = lBlnRetorno

    End Function

    ''' <summary>
    ''' Runs the four exception passes in a fixed order and stops at the first failure with False.
    ''' Deletions already done by earlier passes remain. The order matters: the rescission pass
    ''' compares tpCalculo 1 rows against tpCalculo 9 rows before the holiday and complementary
    ''' passes delete or rewrite those tpCalculo 9 rows.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean

        Dim lSQL As String

        lSQL = ""

        mGeraFLPGO_Detalhe_Excecoes = False

        If Not mGeraFLPGO_Detalhe_Excecoes_Rescisao(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            mGeraFLPGO_Detalhe_Excecoes = False
            Exit Function
        End If

        If Not mGeraFLPGO_Detalhe_Excecoes_Ferias(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            mGeraFLPGO_Detalhe_Excecoes = False
            Exit Function
        End If

        If Not mGeraFLPGO_Detalhe_Excecoes_Complementar(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            mGeraFLPGO_Detalhe_Excecoes = False
            Exit Function
        End If

        If Not mGeraFLPGO_Detalhe_Excecoes_Adiantamento(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            mGeraFLPGO_Detalhe_Excecoes = False
            Exit Function
        End If

        ' Finally, tpCalculo 9 rows are dropped for a fixed list of verba codes. Only the result
        ' of this delete decides the True return.
        lSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        lSQL = lSQL & " WHERE tpCalculo = 9 "

        lSQL = lSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN (532,533,535,566,578)"

        If supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then mGeraFLPGO_Detalhe_Excecoes = True

    End Function

    ''' <summary>
    ''' Runs four statements in sequence, each one seeing the previous one's result. It removes
    ''' duplicated tpCalculo 9 entries, nets tpCalculo 3 amounts out of tpCalculo 9 amounts, and
    ''' finally floors negative values at zero. It returns False as soon as any statement fails.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Ferias(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean

        Dim lSQL As String

        mGeraFLPGO_Detalhe_Excecoes_Ferias = False

        ' A tpCalculo 9 row is deleted when a tpCalculo 3 row with the same matricula, contrato,
        ' verba and vlMensal exists and that verba is listed in TCMG_VERBA. For example, tpCalculo
        ' 9 verba 100 of 500 paired with tpCalculo 3 verba 100 of 500 deletes the tpCalculo 9 row.
        lSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        lSQL = lSQL & " WHERE tpCalculo = 9 "

        lSQL = lSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "

        lSQL = lSQL & "     ("

        lSQL = lSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"

        lSQL = lSQL & "          Where FF2.tpCalculo = 3 "

        lSQL = lSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"

        lSQL = lSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"

        lSQL = lSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "

        lSQL = lSQL & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "

        lSQL = lSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"

        lSQL = lSQL & "     )"

        If Not supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then Exit Function

        ' For tpCalculo 9 rows that still have same-verba tpCalculo 3 rows with a different value,
        ' the sum of those tpCalculo 3 values is subtracted. For example, 800 minus 300 leaves
        ' 500. The WHERE clause repeats the subquery's conditions, so the sum is never NULL for
        ' the rows that get updated.
        lSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        lSQL = lSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="

        lSQL = lSQL & " ( vlMensal -"

        lSQL = lSQL & " ( Select sum(vlMensal)"

        lSQL = lSQL & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lSQL = lSQL & "     Where FF2.tpCalculo = 3"

        lSQL = lSQL & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lSQL = lSQL & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lSQL = lSQL & "     And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
        lSQL = lSQL & "     And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
        lSQL = lSQL & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "

        lSQL = lSQL & " )"

        lSQL = lSQL & " )"

        lSQL = lSQL & " WHERE tpCalculo = 9"

        lSQL = lSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"

        lSQL = lSQL & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"

        lSQL = lSQL & "       Where FF2.tpCalculo = 3"

        lSQL = lSQL & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lSQL = lSQL & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lSQL = lSQL & "         And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
        lSQL = lSQL & "         And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
        lSQL = lSQL & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"

        lSQL = lSQL & " )"

        If Not supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then Exit Function

        ' Targets tpCalculo 9 verba 527 rows, and only when that verba is in TCMG_VERBA and a
        ' tpCalculo 3 verba 555 row exists for the contract. Those tpCalculo 3 verba 555 values
        ' are subtracted, for example 1000 minus 400 gives 600. If 555 is absent from TCMG_VERBA
        ' the sum is NULL, and COALESCE then sets the whole value to 0.
        lSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        lSQL = lSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="

        lSQL = lSQL & " COALESCE(( vlMensal -"

        lSQL = lSQL & " ( Select sum(vlMensal)"

        lSQL = lSQL & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lSQL = lSQL & "     Where FF2.tpCalculo = 3"

        lSQL = lSQL & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lSQL = lSQL & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lSQL = lSQL & "     And FF2.cdVerba = 555"
        lSQL = lSQL & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "

        lSQL = lSQL & " )"

        lSQL = lSQL & " ),0)"

        lSQL = lSQL & " WHERE tpCalculo = 9"

        lSQL = lSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"

        lSQL = lSQL & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"

        lSQL = lSQL & "       Where FF2.tpCalculo = 9"

        lSQL = lSQL & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lSQL = lSQL & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lSQL = lSQL & "         And FF2.cdVerba = 527"
        lSQL = lSQL & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"

        lSQL = lSQL & " )"

        lSQL = lSQL & " AND Exists "
        lSQL = lSQL & "     (Select cdVerba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF3"
        lSQL = lSQL & "     Where FF3.tpCalculo = 3"

        lSQL = lSQL & "     And FF3.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lSQL = lSQL & "     And FF3.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lSQL = lSQL & "     And FF3.cdVerba = 555"

        lSQL = lSQL & " )"

        If Not supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then Exit Function

        ' Applies to every row in the table, whatever its tpCalculo. For example, a subtraction of
        ' 200 minus 350 ends as 0 rather than -150.
        lSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        lSQL = lSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal = 0"

        lSQL = lSQL & " WHERE vlMensal < 0"

        If Not supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then Exit Function

        mGeraFLPGO_Detalhe_Excecoes_Ferias = True

    End Function

    ''' <summary>
    ''' Runs two deletes that both act only on tpCalculo 1 rows. It returns False when either delete
    ''' fails.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Rescisao(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean

        Dim lSQL As String

        ' Deletes every tpCalculo 1 row of a matricula, contrato and competence that has a
        ' tpCalculo 1 row with sqHabilitacao 1 and verba 1245. The verba 1245 row itself is
        ' included.
        lSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Rescisao = False

        lSQL = lSQL & " WHERE tpCalculo = 1 "

        lSQL = lSQL & " AND Exists"
        lSQL = lSQL & "     ("

        lSQL = lSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lSQL = lSQL & "          Where FF2.tpCalculo = 1 "
        lSQL = lSQL & "          And FF2.sqHabilitacao = 1 "
        lSQL = lSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lSQL = lSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lSQL = lSQL & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
        lSQL = lSQL & "          And FF2.cdVerba = 1245"
        lSQL = lSQL & "     )"

        If Not supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then Exit Function

        ' Deletes tpCalculo 1 rows whose verba also appears in a tpCalculo 9 row with
        ' sqHabilitacao 1, the same contract and the same competence, provided the verba is in
        ' TCMG_VERBA. Values are not compared.
        lSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        lSQL = lSQL & " WHERE tpCalculo = 1 "

        lSQL = lSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "

        lSQL = lSQL & "     ("

        lSQL = lSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"

        lSQL = lSQL & "          Where FF2.tpCalculo = 9 "

        lSQL = lSQL & "          And FF2.sqHabilitacao = 1 "

        lSQL = lSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"

        lSQL = lSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"

        lSQL = lSQL & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "

        lSQL = lSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "


        lSQL = lSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"

        lSQL = lSQL & "     )"

        If Not supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then Exit Function

        mGeraFLPGO_Detalhe_Excecoes_Rescisao = True

    End Function

  
    ''' <summary>
    ''' Deletes tpCalculo 9 rows flagged inRetificacao 'B' when a tpCalculo 10 row with the same
    ''' contract, verba and vlMensal exists and the verba is in TCMG_VERBA.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Complementar(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean

        Dim lSQL As String

        lSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Complementar = False

        lSQL = lSQL & " WHERE tpCalculo = 9 "

        lSQL = lSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".inRetificacao = 'B'"

        lSQL = lSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "

        lSQL = lSQL & "     ("

        lSQL = lSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"

        lSQL = lSQL & "          Where FF2.tpCalculo = 10 "

        lSQL = lSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lSQL = lSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lSQL = lSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        lSQL = lSQL & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "

        lSQL = lSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"

        lSQL = lSQL & "     )"

        If Not supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then Exit Function

        mGeraFLPGO_Detalhe_Excecoes_Complementar = True

    End Function

    Private Function mGeraFLPGO_Detalhe_Excecoes_Adiantamento(ByVal parTabelaFichaFinanceira As String, ByVal parNomeFisicoDB As String) As Boolean

        Dim lSQL As String

        ' Every tpCalculo 8 row is removed, with no further condition.
        lSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Adiantamento = False

        lSQL = lSQL & " WHERE tpCalculo = 8 "

        If Not supExecutaSQL(lSQL, 0, glbDataBaseWorkODBC) Then Exit Function

        mGeraFLPGO_Detalhe_Excecoes_Adiantamento = True

    End Function


    ''' <summary>
    ''' Writes the same cancellation flag that Cancelar reads and writes, so the two properties are
    ''' interchangeable for setting it.
    ''' </summary>
    WriteOnly Property Cancela() As Boolean
        Set(ByVal value As Boolean)
            glfCancelaGeracao = value
        End Set
    End Property


    ''' <summary>
    ''' The string stored here is the competence from which mGeraFLPGO_Detalhe builds its month
    ''' window.
    ''' </summary>
    Property COMPETENCIA() As String Implements ISicomGera.COMPETENCIA
        Get
            Return glfdtCompetencia
        End Get
        Set(ByVal value As String)
            glfdtCompetencia = value
        End Set
    End Property

    Property Cancelar() As Boolean
        Get
            Return glfCancelaGeracao
        End Get
        Set(ByVal value As Boolean)
            glfCancelaGeracao = value
        End Set
    End Property


    ''' <summary>
    ''' mGeraIDE writes this identifier zero-padded to 20 digits, both in its query and in the file
    ''' line.
    ''' </summary>
    Property IdBaixaLogica() As Integer
        Get
            Return glfIdBaixaLogica
        End Get
        Set(ByVal value As Integer)
            glfIdBaixaLogica = value
        End Set
    End Property

    ''' <summary>
    ''' mGeraIDE overwrites this field with the municipality code read from TCMG_ORGAO.
    ''' </summary>
    Property MunicipioTCE() As Integer
        Get
            Return glfcdMunicipio
        End Get
        Set(ByVal value As Integer)
            glfcdMunicipio = value
        End Set
    End Property

    Property Critica() As ISicomCriticas
        Get
            Return glfCritica
        End Get

        Set(value As ISicomCriticas)
            glfCritica = value
        End Set
    End Property

    'Inicializador e Finalizador da Classe 
    Sub Inicializa()

        ' Creates a fresh critic object and resets cancellation. Finaliza and mGeraIDE both
        ' dereference glfCritica, so this must be called before either of them.
        glfCritica = New clsSicomCriticas2020
        glfCritica.Inicializa()
        glfCancelaGeracao = False

    End Sub


    Sub Finaliza()
        ' The critic is finalized and then released. A second call, or a call before Inicializa,
        ' would dereference Nothing.
        glfCritica.Finaliza()
        glfCritica = Nothing
    End Sub

    Sub SetCompetenciaGeracaoAtual(ByVal COMPETENCIA As Date)
        ' This date is held separately from the COMPETENCIA string and is read here only by
        ' EhCompetenciaMaiorIgual2019.
        Me.glfCompetenciaAtual = COMPETENCIA
    End Sub

    ''' <summary>
    ''' Compares only the year, so December 2018 gives False and January 2019 gives True. If the
    ''' date was never set it keeps the Date default of year 1, which gives False.
    ''' </summary>
    Function EhCompetenciaMaiorIgual2019() As Boolean
        Dim lIntAnoComptenciaAtual As Short
        Dim lBlnAnoCompetenciaEhMaiorIgual2019 As Boolean

        lIntAnoComptenciaAtual = Year(Me.glfCompetenciaAtual)
        lBlnAnoCompetenciaEhMaiorIgual2019 = False

        If lIntAnoComptenciaAtual >= 2019 Then
            lBlnAnoCompetenciaEhMaiorIgual2019 = True
        End If
        Return lBlnAnoCompetenciaEhMaiorIgual2019
    End Function


    ''' <summary>
    ''' Builds a one-row query of literals plus TCMG_ORGAO columns, validates it through Critica,
    ''' and writes one semicolon-separated line to IDE.CSV. It returns 0 when validation finds
    ''' problems, in which case no file is written, and -99 on errors. On the success path the
    ''' initial -1 is never replaced, so -1 is what callers receive for success.
    ''' </summary>
    Function mGeraIDE(ByVal parExercicio As Short, ByVal parMes As Short) As Short

        Dim lNumArquivo As Short
        Dim lRsTabela As DAORecordset
        Dim lRegistroArquivo As String
        Dim lStrSql As String

        lRegistroArquivo = ""
        lStrSql = ""

        mGeraIDE = -1

        On Error GoTo TrataErro

        ' The inscription number is loaded once from the empresa table, and only while it is still
        ' zero.
        If Trim(glbNrInscricao) = 0 Then
            glbNrInscricao = RetornaNrIncricao()
        End If

        lStrSql = "SELECT CD_MUNICIPIO_TCMG AS codIdentificador, "
        lStrSql = lStrSql & parExercicio & " as exercicioReferencia, "
        lStrSql = lStrSql & parMes & " as mesReferencia, "
        ' The generation date is today. In the file it is reformatted to ddmmyyyy, for example 5
        ' March 2020 becomes 05032020.
        lStrSql = lStrSql & "#" & VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0) & "# as dataGeracao,"

        lStrSql = lStrSql & "CD_ORGAO_TCMG as codOrgao, TP_ORGAO as tipoOrgao, "
        lStrSql = lStrSql & Trim(glbNrInscricao) & " as cnpj, "
        lStrSql = lStrSql & VB6Methods.Format6(IdBaixaLogica, "00000000000000000000", 0, 0) & " as codControleRemessa FROM TCMG_ORGAO"

        If Not supCreateRecordset(lStrSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.server, glbPlataforma, lRsTabela) Then GoTo TrataErro

        Call Critica.ValidarCamposIDE(lRsTabela)

        ' Problems found in the IDE section skip file creation and go straight to cleanup with
        ' result 0.
        If Critica.ExisteCritica(Critica.IDE) Then
            mGeraIDE = 0
            GoTo Sair
        End If


        lNumArquivo = VB6FileMethods.FreeFile6(0)
        Call VB6FileMethods.FileOpen6(lNumArquivo, glfDiretorio & "\IDE.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' The line layout is a 5-digit identifier, a 14-digit CNPJ, a 3-digit organ code, a
        ' 2-digit organ type, the year, a 2-digit month, the date, and a 20-digit control number.
        ' For example, month 3 is written as "03".
        lRegistroArquivo = VB6Methods.Format6(lRsTabela("codIdentificador").Value, "00000", 0, 0) & ";"
        lRegistroArquivo = lRegistroArquivo & VB6Methods.Format6(Trim(glbNrInscricao), "00000000000000", 0, 0) & ";"
        lRegistroArquivo = lRegistroArquivo & VB6Methods.Format6(lRsTabela("codOrgao").Value, "000", 0, 0) & ";"
        lRegistroArquivo = lRegistroArquivo & VB6Methods.Format6(lRsTabela("tipoOrgao").Value, "00", 0, 0) & ";"
        lRegistroArquivo = lRegistroArquivo & parExercicio & ";"
        lRegistroArquivo = lRegistroArquivo & VB6Methods.Format6(parMes, "00", 0, 0) & ";"
        lRegistroArquivo = lRegistroArquivo & VB6Methods.Format6(lRsTabela("dataGeracao").Value, "ddmmyyyy", 0, 0) & ";"
        lRegistroArquivo = lRegistroArquivo & VB6Methods.Format6(IdBaixaLogica, "00000000000000000000", 0, 0)

        ' The municipality code is cached so that it can be read later through MunicipioTCE.
        glfcdMunicipio = lRsTabela("codIdentificador").Value

        Call lRsTabela.Close()

        Call VB6FileMethods.FilePrintLine6(lNumArquivo, lRegistroArquivo)

        VB6FileMethods.FileClose6(lNumArquivo)

        ' FilePrintLine6 ends the line with a break, and this call strips that last break from the
        ' file.
        If Not funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\IDE.CSV") Then GoTo TrataErro

        Exit Function

' Reached through On Error or an explicit jump. It rolls back, shows the translated error, sets
' -99 and then falls through into the Sair cleanup.
TrataErro:
        Call supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
        mGeraIDE = -99

Sair:

        VB6FileMethods.FileClose6(lNumArquivo)
        If Not lRsTabela.EOF Then lRsTabela.Close()


    End Function

    ''' <summary>
    ''' Returns nrInscricao from the recordset's current row. It returns "0" when the recordset
    ''' cannot be created, so the zero check in mGeraIDE will retry the lookup on its next call.
    ''' </summary>
    Private Function RetornaNrIncricao() As String
        Dim RsEmpresa As DAORecordset

        If Not supCreateRecordset("select nrInscricao from empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.server, glbPlataforma, RsEmpresa) Then

            RetornaNrIncricao = CStr(0)

        Else
            RetornaNrIncricao = RsEmpresa("nrInscricao").Value
        End If

    End Function

End Class
