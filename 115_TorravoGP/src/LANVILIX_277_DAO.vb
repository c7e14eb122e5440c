' Builds the data for a per-employee financial report. SelecionaFuncionarios copies the selected
' employees, their LANVILIX_277_CARGO indicators and the two responsible names into a
' Timer6-numbered work table. mGeraFLPGO_Detalhe then copies those employees' FichaFinanceira rows
' for the chosen period into a second work table. A chain of exception deletes removes rows by
' calculation type and verba, mGeraFLPGO_Detalhe_Monta nets and totals what is left into a detail
' table, and the rows read back from it are handed to each employee record. Work tables are named
' with the work database, so statements run on the company connection can join them with company
' tables such as Verba and LANVILIX_277_Verba, while buscarTexto and buscarCrc are separate
' single-value lookups that both write the shared glbSQL field.
Imports SULibrary
Imports VBLibrary

Public Class LANVILIX_277_DAO


#Region "FLPGO"


    ''' <summary>
    ''' Returns the detail rows for the employees in the parTabela work table, which must already
    ''' exist in the work database with cdMatricula and sqContrato columns. The steps run in a fixed
    ''' order: copy, exceptions, totals, read. A failing step leaves through Exit Function before
    ''' the read and before the work tables are dropped.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe(ByVal parTabela As String, ByVal parTabelaDetalhe As String, dadosSelecaoFuncionario As Torravo.GP.Seleciona) As List(Of RelatorioFichaFinaneira)

        Dim strSql As String = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"
        ' For parTabela PessoaWRK045120 the copied ficha rows go to
        ' PessoaWRK045120_FichaFinanceira.
        Dim ParTabelaFichaFinanceira As String = parTabela & "_FichaFinanceira"
        Dim strDataBaseGPCorpore As String
        strDataBaseGPCorpore = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        Dim strDataBaseGPWork As String
        ' The database name comes from the DATABASE entry of the work connection string and
        ' qualifies the work tables in the statement below.
        strDataBaseGPWork = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")

        ' SELECT INTO fails if its target exists, so any table left under the same name is dropped
        ' first.
        mGera_Deleta_Tabela_GPWork(ParTabelaFichaFinanceira)

        ' This statement runs on the company connection, so FichaFinanceira resolves in the
        ' company database, while the new table and the employee table are qualified with the work
        ' database name.
        strSql = "Select FF.* Into " & strDataBaseGPWork & ".dbo." & ParTabelaFichaFinanceira
        strSql = strSql & " From FichaFinanceira FF"
        strSql = strSql & " Inner Join " & strDataBaseGPWork & ".dbo." & parTabela & " W ON (W.cdMatricula = FF.cdMatricula And W.sqContrato = FF.sqContrato)"
        strSql = strSql & " WHERE "
        ' Dates are written month-first inside # delimiters. A row is kept only when its month
        ' lies between dtDe and dtAte inclusive and its tpCalculo is one of the eight listed. Type
        ' 8 rows are loaded here, but mGeraFLPGO_Detalhe_Excecoes_Adiantamento later deletes all
        ' of them.
        strSql = strSql & " (FF.dtCompetencia BETWEEN " & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# And tpCalculo In (1, 2, 5, 6, 7, 8, 9, 10))"
        strSql = strSql & " And FF.sqHabilitacao > 0"

        If supExecutaSQL(strSql, 0, glbDatabaseEmpresaODBC) = False Then
            Exit Function
        End If

        ' The exception deletes must finish before the totals are built, because Monta sums
        ' whatever rows remain in the ficha table.
        If mGeraFLPGO_Detalhe_Excecoes(ParTabelaFichaFinanceira) = False Then
            Exit Function
        End If

        ' Monta writes glbCdEmpresa only as a constant column inside a subquery, and it does not
        ' reach the detail table.
        If mGeraFLPGO_Detalhe_Monta(ParTabelaFichaFinanceira, parTabelaDetalhe, glbCdEmpresa) = False Then
            Exit Function
        End If

        Dim listRetorno As List(Of RelatorioFichaFinaneira)
        ' Sorting indTipoPagamento descending puts a month's M row ahead of its D row, since M
        ' sorts after D. Each contract's rows stay together, month by month.
        listRetorno = supEnumeraSQL(Of RelatorioFichaFinaneira)("select * from " & NomeDatabaseGPWork & ".DBO." & parTabelaDetalhe & " order by cdmatricula, sqcontrato, dtcompetencia, indtipopagamento desc", 0, glbDatabaseEmpresaODBC).ToList

        ' Both work tables are dropped only on this success path; the person table passed in is
        ' left for the caller.
        mGera_Deleta_Tabela_GPWork(ParTabelaFichaFinanceira)
        mGera_Deleta_Tabela_GPWork(parTabelaDetalhe)

        Return listRetorno

    End Function

    ''' <summary>
    ''' Returns the DsTexto of one Texto row, or an empty string when the query cannot be opened or
    ''' finds no row. The cast keeps at most 3000 characters, and REPLACE removes each pair of
    ''' adjacent spaces scanning left to right: "a" plus two spaces plus "b" becomes "ab", and three
    ''' spaces leave one.
    ''' </summary>
    Public Function buscarTexto(ByVal cdTexto As Integer) As String
        ' The statement is stored in the shared glbSQL field, replacing whatever another method
        ' left there.
        glbSQL = "Select REPLACE(cast( DsTexto as varchar(3000)),'  ','') as DsTexto " & _
                  " from texto where CdTexto = " & cdTexto

        Dim RsCat As DAORecordset


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clngSnapShot, glbPlataforma, RsCat) Then
            Return ""
        Else
            If RsCat.EOF = False Then
                Return Convert.ToString(RsCat("dsTexto").Value)
            Else
                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads nrInscricaoConcurso from the Funcionario row for one matricula and contract, converted
    ''' to text. A failed open or no matching row gives an empty string. Like buscarTexto, it
    ''' overwrites glbSQL.
    ''' </summary>
    Public Function buscarCrc(ByVal cdMatricula As Integer, ByVal sqContrato As Integer) As String
        glbSQL = String.Format("Select nrInscricaoConcurso from Funcionario where cdMatricula = {0} and sqContrato = {1}", cdMatricula, sqContrato)

        Dim RsCat As DAORecordset


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clngSnapShot, glbPlataforma, RsCat) Then
            Return ""
        Else
            If RsCat.EOF = False Then
                Return Convert.ToString(RsCat("nrInscricaoConcurso").Value)
            Else
                Return ""
            End If
        End If
    End Function


    ''' <summary>
    ''' Drops parTabela only when OBJECT_ID finds a user table ('U') of that name, so a name that
    ''' was never created is a no-op. The name is unqualified, so it resolves in the database of the
    ''' work connection this runs on, and the result of supExecutaSQL is ignored.
    ''' </summary>
    Private Sub mGera_Deleta_Tabela_GPWork(ByVal parTabela As String)

        supExecutaSQL(String.Format("IF OBJECT_ID('{0}', 'U') IS NOT NULL DROP TABLE {0}", parTabela), 128, glbDataBaseWorkODBC)

    End Sub


    ''' <summary>
    ''' Runs two deletes on the ficha work table. The second runs only after the first succeeds, and
    ''' True is returned only when both succeed.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Rescisao(ByVal parTabelaFichaFinanceira As String) As Boolean
        'Caso tenha Verba de Provisao de 13o Salario no MES, faz Zerar como se nao calculasse a Provisao,
        'pois o Salario e zero e nao gera verba.
        Dim strSql As String
        Dim blnProcessou As Boolean

        ' The first delete runs on the work connection because it touches only the work table.
        ' Every tpCalculo 1 row of a contract and month goes when that contract and month also
        ' hold verba 1245 with tpCalculo 1 and sqHabilitacao 1. Example: matricula 10, contract 1,
        ' March, with type 1 rows for verbas 100 and 1245 (habilitation 1) loses both rows, 1245
        ' included.
        strSql = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        blnProcessou = False
        strSql = strSql & " WHERE tpCalculo = 1 "
        strSql = strSql & " AND Exists"
        strSql = strSql & "     ("
        ' Inside the subquery the table is aliased FF2, so the fully qualified name on the right
        ' of each comparison refers to the outer row being deleted.
        strSql = strSql & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        strSql = strSql & "          Where FF2.tpCalculo = 1 "
        strSql = strSql & "          And FF2.sqHabilitacao = 1 "
        strSql = strSql & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        strSql = strSql & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        strSql = strSql & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
        strSql = strSql & "          And FF2.cdVerba = 1245"
        strSql = strSql & "     )"

        If supExecutaSQL(strSql, 0, glbDataBaseWorkODBC) Then

            ' Removes tpCalculo 1 rows whose verba, listed in LANVILIX_277_Verba, also appears in
            ' tpCalculo 9 with sqHabilitacao 1 for the same contract and month.
            strSql = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
            strSql = strSql & " WHERE tpCalculo = 1 "
            strSql = strSql & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
            strSql = strSql & "     ("
            strSql = strSql & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
            strSql = strSql & "          Where FF2.tpCalculo = 9 "
            strSql = strSql & "          And FF2.sqHabilitacao = 1 "
            strSql = strSql & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            strSql = strSql & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            strSql = strSql & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
            strSql = strSql & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
            strSql = strSql & "          And FF2.cdverba in (Select CD_VERBA From LANVILIX_277_Verba )"
            strSql = strSql & "     )"

            ' This delete runs on the company connection because the unqualified
            ' LANVILIX_277_Verba lives there; the work table is reached through its qualified
            ' name.
            If supExecutaSQL(strSql, 0, glbDatabaseEmpresaODBC) Then
                blnProcessou = True
            End If

        End If

        Return blnProcessou

    End Function


    ''' <summary>
    ''' The parentheses make the tpCalculo 5 delete unconditional. tpCalculo 9 rows go only when the
    ''' same verba, listed in LANVILIX_277_Verba, exists in tpCalculo 6 or 7 with sqHabilitacao 1 for
    ''' the same contract and month.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Decimo(ByVal parTabelaFichaFinanceira As String) As Boolean
        'Caso tenha Verba de Decimo Terceiro no MES/ADIANT/RESC, Exclui em Tabela de Trabalho todas
        'as Verba de Tipo Calculo que nao seja 5-13,6-Adt,7-Proporcional
        Dim strSql As String

        ' Type 5 rows are removed whatever their verba, so the 'D' payment type built in Monta can
        ' only come from types 6 and 7. Example: verba 200, listed in LANVILIX_277_Verba, in type
        ' 9 and in type 6 with habilitation 1 for the same contract and month; the type 9 row goes
        ' and the type 6 row stays.
        strSql = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        strSql = strSql & " WHERE tpCalculo = 5 or ("
        strSql = strSql & " tpCalculo = 9 "
        strSql = strSql & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        strSql = strSql & "     ("
        strSql = strSql & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        strSql = strSql & "          Where FF2.tpCalculo in (6,7) "
        strSql = strSql & "          And FF2.sqHabilitacao = 1 "
        strSql = strSql & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        strSql = strSql & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        strSql = strSql & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
        strSql = strSql & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        strSql = strSql & "          And FF2.cdverba in (Select CD_VERBA From LANVILIX_277_Verba )"
        strSql = strSql & "     )"
        strSql = strSql & "  )"

        ' Runs on the company connection because the subquery reads LANVILIX_277_Verba there.
        If supExecutaSQL(strSql, 0, glbDatabaseEmpresaODBC) = False Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Returns True only when the delete succeeds. On failure the function ends without assignment
    ''' and so returns the Boolean default, False.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Complementar(ByVal parTabelaFichaFinanceira As String) As Boolean
        'Caso tenha Verba de Diferenca Salarial Complementar/Retroativo, Exclui em Tabela de Trabalho todas
        'as Verba de Salario/Retroativo Calculado
        'Pois a Diferenca Complementar e a propria Rubrica Folha do Favorecido.
        Dim strSql As String
        Dim blnProcessou As Boolean

        ' Deletes type 9 rows with retification 'B' when a type 10 row of the same contract has
        ' the same verba and the same vlMensal. Neither the month nor sqHabilitacao is compared.
        ' Example: type 9 'B' verba 300 with 150.00 in March and type 10 verba 300 with 150.00 in
        ' May removes the March row; a May amount of 149.99 keeps it.
        strSql = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        blnProcessou = False
        strSql = strSql & " WHERE tpCalculo = 9 "
        strSql = strSql & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".inRetificacao = 'B'"
        strSql = strSql & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        strSql = strSql & "     ("
        strSql = strSql & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        strSql = strSql & "          Where FF2.tpCalculo = 10 "
        strSql = strSql & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        strSql = strSql & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        strSql = strSql & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        strSql = strSql & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "
        strSql = strSql & "          And FF2.cdverba in (Select CD_VERBA From LANVILIX_277_Verba )"
        strSql = strSql & "     )"

        If supExecutaSQL(strSql, 0, glbDatabaseEmpresaODBC) Then
            Return True
        End If

    End Function


    ''' <summary>
    ''' Calls the exception deletes in a fixed order and returns True only when every one succeeds,
    ''' stopping at the first failure. Rescisao comes first because its second delete compares type
    ''' 1 rows with type 9 rows. Complementar, Decimo and the final delete below each remove type 9
    ''' rows, so running Rescisao later would leave more type 1 rows in place.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes(ByVal parTabelaFichaFinanceira As String) As Boolean
        Dim strSql As String

        strSql = ""
        mGeraFLPGO_Detalhe_Excecoes = False

        If mGeraFLPGO_Detalhe_Excecoes_Rescisao(parTabelaFichaFinanceira) = False Then
            Exit Function
        End If

        'Caso tenha Verba de Diferenca Salarial Complementar/Retroativo, Exclui em Tabela de Trabalho todas
        'as Verba de Salario/Retroativo Calculado
        'Pois a Diferenca Complementar e a propria Rubrica Folha do Favorecido.
        If mGeraFLPGO_Detalhe_Excecoes_Complementar(parTabelaFichaFinanceira) = False Then
            Exit Function
        End If

        If mGeraFLPGO_Detalhe_Excecoes_Adiantamento(parTabelaFichaFinanceira) = False Then
            Exit Function
        End If

        If mGeraFLPGO_Detalhe_Excecoes_Decimo(parTabelaFichaFinanceira) = False Then
            Exit Function
        End If

        'MAR 2009 - Chamado 41101.
        'Retira Verbas de Ferias em Dobro indevidamente pagas,
        'formuladas no 2o Parcel.Salario 2007 (realmente deveria
        'dar ferias para esses Func., pois e o que dizia a Legislacao...e foram compensadas),
        'conforme OE de 03/03/2009.
        strSql = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        strSql = strSql & " WHERE tpCalculo = 9 "
        strSql = strSql & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN (532,533,535,566,578)"
        If supExecutaSQL(strSql, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Excecoes = True
        End If

    End Function

    Private Sub SelecaoValores(ByVal parTabelaDetalhe)

        Dim strDataBaseGPCorpore As String
        strDataBaseGPCorpore = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        Dim strDataBaseGPWork As String
        strDataBaseGPWork = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")
        Dim strSql As String


        locSQL = "Insert into " & strDataBaseGPWork & ".dbo." & parTabelaDetalhe
        strSql = "  SELECT                                                                                                             "
        strSql = strSql & "  FF.cdMatricula, FF.sqContrato,                                                                                     "
        strSql = strSql & "  FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba,                                                      "
        strSql = strSql & "  " & vbTab & vbTab & "  VTCE.indDiarias,                                                                                          "
        strSql = strSql & vbTab & vbTab & vbTab & "  VTCE.indOutrasVerbasIndenizatorias,                                                                       "
        strSql = strSql & vbTab & vbTab & vbTab & "  VTCE.indOutrasVerbasRemuneratorias,                                                                       "
        strSql = strSql & vbTab & vbTab & vbTab & "  VTCE.indSubsidio,                                                                                         "
        strSql = strSql & "  SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,                                                   "
        strSql = strSql & "  SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,                                           "
        strSql = strSql & "  SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD,                                           "
        strSql = strSql & "             CASE                                                                                                    "
        strSql = strSql & "                 WHEN FF.tpCalculo IN (5, 6, 7)                                                                      "
        strSql = strSql & "                 THEN 'D'                                                                                            "
        strSql = strSql & "                 ELSE CASE                                                                                           "
        strSql = strSql & "                          WHEN FF.tpCalculo in(1, 8, 9, 10)                                                             "
        strSql = strSql & "                          THEN 'M'                                                                                   "
        strSql = strSql & "                          Else 'E'                                                                                   "
        strSql = strSql & "                      End                                                                                            "
        strSql = strSql & "             END As indTipoPagamento                                                                                 "
        strSql = strSql & vbTab & "                                                                                                                    "
        strSql = strSql & "  From  FichaFinanceira FF                                                                                           "
        strSql = strSql & "  Inner Join  Verba V ON V.CdVerba = FF.cdVerba                                                                      "
        strSql = strSql & "  inner join LANVILIX_277_Verba VTCE on VTCE.CD_VERBA = FF.cdVerba                                                       "
        strSql = strSql & "  where dtCompetencia  between 'DD-MM-YYYY ' and 'DD-MM-YYYY'"
        strSql = strSql & "   and FF.cdMatricula = 0000 "
        strSql = strSql & "   And FF.sqContrato =  0000"
        strSql = strSql & "  And FF.sqHabilitacao > 0                                                                                           "
        strSql = strSql & "  Group by FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba,              "
        strSql = strSql & "  " & vbTab & vbTab & "  VTCE.indDiarias, VTCE.indOutrasVerbasIndenizatorias, VTCE.indOutrasVerbasRemuneratorias, VTCE.indSubsidio "
        strSql = strSql & vbTab & vbTab & "   order by FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao                     "

    End Sub


    ''' <summary>
    ''' Removes every tpCalculo 8 row and returns True only when the delete succeeds. None of the
    ''' other exception steps compares against type 8, so this step's place in the order does not
    ''' change their results.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Adiantamento(ByVal parTabelaFichaFinanceira As String) As Boolean
        Dim strSql As String

        strSql = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
        mGeraFLPGO_Detalhe_Excecoes_Adiantamento = False

        strSql = strSql & " WHERE tpCalculo = 8 "

        If supExecutaSQL(strSql, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Excecoes_Adiantamento = True
        End If

    End Function


    ''' <summary>
    ''' Sums each verba of the filtered work table by retification type, turns those sums into one
    ''' value per verba, then totals the values per contract, month, payment type and the four
    ''' LANVILIX_277_Verba indicators into parTabelaDetalhe.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Monta(ByVal parTabelaFichaFinanceira As String, ByVal parTabelaDetalhe As String, ByVal parcdEmpresa As Short) As Boolean
        'SEP 2006 - em Versao de PRODUCAO pronta;
        Dim strSql As String
        Dim strDataBaseGPCorpore As String
        strDataBaseGPCorpore = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        Dim strDataBaseGPWork As String
        strDataBaseGPWork = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")
        mGeraFLPGO_Detalhe_Monta = False

        ' Drops any detail table of the same name so the SELECT INTO below can create it.
        mGera_Deleta_Tabela_GPWork(parTabelaDetalhe)

        strSql = ""

        strSql = strSql & " Select"

        strSql = strSql & " Query.cdMatricula,"
        strSql = strSql & " Query.sqContrato,"
        strSql = strSql & " Query.dtCompetencia,"
        strSql = strSql & " TV.indDiarias,"
        strSql = strSql & " TV.indOutrasVerbasIndenizatorias,"
        strSql = strSql & " TV.indOutrasVerbasRemuneratorias,"
        strSql = strSql & " TV.indSubsidio,"
        strSql = strSql & " SUM(Query.Valor) As Valor,"
        strSql = strSql & " QUERY.indTipoPagamento as indTipoPagamento"

        strSql = strSql & " into " & strDataBaseGPWork & ".dbo." & parTabelaDetalhe

        strSql = strSql & " From"
        strSql = strSql & " ("
        ' cdEmpresa exists only inside this derived table; the outer select list does not carry it
        ' into the detail table.
        strSql = strSql & " Select " & CStr(parcdEmpresa) & " As cdEmpresa,"
        strSql = strSql & " QueryFF.*, V1.TpCategoria,"
        ' For category 'D' the value is the absolute value of vlMes + D - C. With vlMes 100, C 30,
        ' D 10: 110 > 30, giving 80. With vlMes 0, C 50, D 20: 20 > 50 is false, giving 50 - 0 -
        ' 20 = 30.
        strSql = strSql & "       Case V1.TpCategoria"
        strSql = strSql & "          When 'D' THEN"
        strSql = strSql & "             Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        strSql = strSql & "             THEN"
        strSql = strSql & "                vlMes - vlRetificadoC + vlRetificadoD"
        strSql = strSql & "             Else"
        strSql = strSql & "                vlRetificadoC - vlMes - vlRetificadoD"
        strSql = strSql & "             End"
        strSql = strSql & "          Else"
        ' For other categories, when vlMes + C exceeds D the value is vlMes + C - D. With vlMes
        ' 100, C 20, D 50: 120 > 50, giving 70.
        strSql = strSql & "          Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        strSql = strSql & "          THEN"
        strSql = strSql & "             vlMes + vlRetificadoC - vlRetificadoD"
        strSql = strSql & "          Else"
        strSql = strSql & "             vlRetificadoD - vlMes + vlRetificadoC"
        strSql = strSql & "          End"
        strSql = strSql & "       END As Valor"
        strSql = strSql & " From"
        strSql = strSql & " ("
        strSql = strSql & " SELECT"
        strSql = strSql & " FF.cdMatricula, FF.sqContrato,"
        strSql = strSql & " FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba,"
        ' Each group is one verba of one contract, month, calculation type and habilitation. The
        ' three sums split its vlMensal by inRetificacao, and a row with any other code adds to
        ' none of them.
        strSql = strSql & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        strSql = strSql & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        strSql = strSql & " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD,"
        strSql = strSql & "            CASE"
        ' Types 5, 6 and 7 become 'D' and every other remaining type becomes 'M'. After the
        ' exception deletes, only types 6 and 7 can still give 'D', and types 1, 2, 9 and 10 give
        ' 'M'.
        strSql = strSql & "                WHEN FF.tpCalculo IN(5, 6, 7)"
        strSql = strSql & "                THEN 'D'"
        strSql = strSql & "                ELSE 'M' "
        strSql = strSql & "            END As indTipoPagamento"


        strSql = strSql & " From " & strDataBaseGPWork & ".dbo." & parTabelaFichaFinanceira & " FF"
        ' The inner join with Verba drops ficha rows whose verba has no Verba row before any sum
        ' is taken.
        strSql = strSql & " Inner Join Verba V ON (V.CdVerba = FF.cdVerba)"
        strSql = strSql & " Group by FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba"
        strSql = strSql & " ) as QueryFF"
        strSql = strSql & " INNER JOIN VERBA V1 ON(V1.CdVerba = QueryFF.CdVerba)"
        strSql = strSql & " ) as Query"
        ' Only verbas listed in LANVILIX_277_Verba reach the report. Verbas sharing the same
        ' indicators in the same month and payment type are added into one row.
        strSql = strSql & " INNER JOIN LANVILIX_277_Verba TV ON(TV.CD_VERBA = Query.cdVerba)"
        strSql = strSql & " Group By"
        strSql = strSql & " Query.indTipoPagamento,"
        strSql = strSql & " Query.cdMatricula,"
        strSql = strSql & " Query.sqContrato,"
        strSql = strSql & " Query.dtCompetencia,"
        strSql = strSql & " TV.indDiarias,"
        strSql = strSql & " TV.indOutrasVerbasIndenizatorias,"
        strSql = strSql & " TV.indOutrasVerbasRemuneratorias,"
        strSql = strSql & " TV.indSubsidio"

        ' Runs on the company connection so Verba and LANVILIX_277_Verba resolve there, while both
        ' work tables are reached by qualified names. Returns True only on success.
        If supExecutaSQL(strSql, 0, glbDatabaseEmpresaODBC) Then
            mGeraFLPGO_Detalhe_Monta = True
        End If

    End Function

    ''' <summary>
    ''' Returns the selected employees, each given the detail rows from mGeraFLPGO_Detalhe. An empty
    ''' list comes back when the employee query fails, or when the period yields no detail rows at
    ''' all even though employees were found.
    ''' </summary>
    Public Function SelecionaFuncionarios(ByVal dadosSelecaoFuncionario As Seleciona) As List(Of RelatorioSeleciona)
        Dim strSelect As String
        Dim strFrom As String
        Dim strWhere As String
        Dim strWorkPessoa As String
        Dim strWorkTabela As String
        Dim strSql As String

        strSelect = ""
        strFrom = ""
        strWhere = ""
        strWorkPessoa = ""
        ' The six-digit Timer6 value gives the person table a per-call name such as
        ' PessoaWRK045120. Any table already under that name is dropped so the SELECT INTO can
        ' create it.
        strWorkPessoa = ("PessoaWRK" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0))
        mGera_Deleta_Tabela_GPWork(strWorkPessoa)

        strWorkTabela = "Funcionario"

        ' The plain Funcionario table is used only when dtDe falls in the same month and year as
        ' glbDtRef and neither inCedencia nor inFuncao is set; otherwise a Timer6-numbered work
        ' table is built from the selection. Example: dtDe in March with glbDtRef in April
        ' compares 03/yyyy with 04/yyyy and builds the work table.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or
           dadosSelecaoFuncionario.inCedencia Or
           dadosSelecaoFuncionario.inFuncao Then

            strWorkTabela = ("Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0))
            subTabWorkFuncionarioCriacao(strWorkTabela, dadosSelecaoFuncionario, False, False, False)

        End If

        strSelect = " Select PESSOA.nmPessoa"
        strSelect = strSelect & ",PESSOA.CDPESSOA AS PESSOA "
        strSelect = strSelect & ",Funcionario.cdMatricula "
        strSelect = strSelect & ",Funcionario.sqContrato "
        strSelect = strSelect & ",Funcionario.CDCARGO AS CARGO "
        strSelect = strSelect & ",EMPRESA.NMEMPRESA "
        strSelect = strSelect & ",MUNICIPIO.NMMUNICIPIO "
        strSelect = strSelect & ",LANVILIX_277_CARGO.indVereador "
        strSelect = strSelect & ",LANVILIX_277_CARGO.indSuplente "
        strSelect = strSelect & ",Funcionario.dtAdmissao as PeriodoDe "
        strSelect = strSelect & ",Funcionario.dtRescisao as PeriodoAte "
        strSelect = strSelect & ",CdMatriculaRespElaboracao "
        strSelect = strSelect & ",SqContratoRespElaboracao "
        strSelect = strSelect & ",CdMatriculaRespContabil "
        strSelect = strSelect & ",SqContratoRespContabil "
        strSelect = strSelect & ",(Select nmPessoa from Pessoa where cdPessoa = LANVILIX_277_responsaveis.CdPessoaRespElaboracao) as nmRespElaboracao "
        strSelect = strSelect & ",(Select nmPessoa from Pessoa where cdPessoa = LANVILIX_277_responsaveis.CdPessoaRespContabil) as nmRespContabil "

        ' SELECT INTO places the result in the work database, where mGeraFLPGO_Detalhe later joins
        ' it by cdMatricula and sqContrato.
        strSelect = strSelect & " INTO " & NomeDatabaseGPWork & ".DBO." & strWorkPessoa


        strFrom = strFrom & " FROM Funcionario "
        strFrom = strFrom & ",PESSOA "
        strFrom = strFrom & ",EMPRESA "
        strFrom = strFrom & ",FILIAL "
        strFrom = strFrom & ",MUNICIPIO "
        strFrom = strFrom & ",LANVILIX_277_CARGO "
        ' The ON condition does not mention the employee, and this join binds only to
        ' LANVILIX_277_CARGO. So each responsaveis row with SqContratoRespContabil above zero is
        ' paired with every selected employee, and with none, employees still appear with null
        ' responsible columns.
        strFrom = strFrom & " left join LANVILIX_277_responsaveis on SqContratoRespContabil > 0 "

        strWhere = strWhere & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        strWhere = strWhere & " And FILIAL.CDFILIAL = EMPRESA.CDFILIAL "
        strWhere = strWhere & " And MUNICIPIO.CDPAIS = FILIAL.CDPAIS "
        strWhere = strWhere & " And MUNICIPIO.CDUF = FILIAL.CDUF "
        strWhere = strWhere & " And MUNICIPIO.CDMUNICIPIO = FILIAL.CDMUNICIPIO "

        ' Because the match on cdCargo is an inner condition, an employee whose cargo has no
        ' LANVILIX_277_CARGO row is left out.
        strWhere = strWhere & " And LANVILIX_277_CARGO.cdCargo = Funcionario.CdCargo "

        ' funSQLSelecao appends the filter for the chosen selection, built against strWorkTabela.
        strWhere = strWhere & funSQLSelecao(strWorkTabela, dadosSelecaoFuncionario)

        strSql = strSelect & strFrom & strWhere & " ORDER BY Pessoa.nmPessoa"

        ' When a work table was built, the finished text is passed to
        ' subTabWorkFuncionarioSubstituicao with that table's name, and the returned text is what
        ' runs.
        If strWorkTabela <> "Funcionario" Then
            strSql = subTabWorkFuncionarioSubstituicao(strWorkTabela, strSql)
        End If

        ' The recordset call executes the SELECT INTO; the rows are then read from the new table,
        ' not from this recordset.
        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clngReadOnly, glbPlataforma) Then
            Return New List(Of RelatorioSeleciona)
        End If

        Dim listRetorno As List(Of RelatorioSeleciona)
        listRetorno = supEnumeraSQL(Of RelatorioSeleciona)("select * from " & NomeDatabaseGPWork & ".DBO." & strWorkPessoa, 0, glbDatabaseEmpresaODBC).ToList

        Dim listFichaFinanceira As List(Of RelatorioFichaFinaneira)
        ' The detail table gets its own Timer6-numbered name, and mGeraFLPGO_Detalhe drops it
        ' after reading it.
        listFichaFinanceira = mGeraFLPGO_Detalhe(strWorkPessoa, "DetalheMgerarWRK" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0), dadosSelecaoFuncionario).ToList

        If listFichaFinanceira.Count = 0 Then
            Return New List(Of RelatorioSeleciona)
        End If

        ' Every employee receives the same full detail list covering all selected contracts.
        For i = 0 To listRetorno.Count - 1
            listRetorno(i).MontarListaRelatorioFichaFinanceira(listFichaFinanceira)
        Next

        Return listRetorno.ToList


    End Function



#End Region

End Class
