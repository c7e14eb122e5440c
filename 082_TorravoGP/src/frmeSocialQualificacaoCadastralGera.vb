' Builds the semicolon-separated text file of CPF, NIS, name and birth date for a cadastral
' qualification batch. The source is either a person or employee selection, or external-entity
' records paid within a date range. For a selection, Gera first calls DadosDivergentes, which
' copies the selected rows into per-user work tables and prints a critique report instead of the
' file if any CPF is zero or rows sharing a CPF disagree on name, NIS or birth date. The fields
' locnmdir and locnmArquivo carry the folder and file name between the text-box events, the file
' dialog and AbreArquivo. lofTipoDeSelecao, set by the two selection routines, picks which query
' fills the work table, and Gera only becomes visible after one of those buttons is used.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Cominucacao
Imports GP.Dominio
Imports GP.Dados
Imports Torravo.GP.BaseeSocial
Partial Public Class frmeSocialQualificacaoCadastralGera

#Region "Global"
    ''' <summary>
    ''' Selection options handed to the employee selection form in SelecionaFuncionario and read
    ''' back by SelecionaFuncionarioGeraSelecao, so both must work on this same instance.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona
    Dim locNome As String
    ''' <summary>
    ''' Fixed-length line buffer shared by both reports: each row is cleared, filled column by
    ''' column with supMontaLinha and then printed.
    ''' </summary>
    Dim locLinha As VB6FixedString
    ''' <summary>
    ''' Holds a bare file name in some steps and a full path in others. Form_Load, Limpa and the
    ''' file dialog store a bare name here, while AbreArquivo leaves the complete path, which
    ''' Trata_Erro in Gera deletes on cancel.
    ''' </summary>
    Dim locnmArquivo As String
    ''' <summary>
    ''' Output folder. When it is empty, AbreArquivo falls back to the current directory and the
    ''' Enter handler to the application path; a single space is used as a placeholder while a path
    ''' is being split.
    ''' </summary>
    Dim locnmdir As String
    ''' <summary>
    ''' Company inscription read in Form_Load and reused to rebuild the default file name in the
    ''' dialog and in Limpa; it stays zero when the company is not found.
    ''' </summary>
    Dim nrInscricao As Double
    Dim snpWork As DAORecordset
    Dim snpGeraRelatorio As DAORecordset
    Dim sugereArquivo As String
    Dim locNumeroArquivo As Short
    ''' <summary>
    ''' Set by Limpa so that the next Leave of the file box skips validation and only moves focus to
    ''' the button bar; Form_Load and the Enter handler clear it.
    ''' </summary>
    Dim locVerifica As Boolean
    ''' <summary>
    ''' Person selection object created in Form_Load and released in Form_Unload. Besides running
    ''' the selection, its flags (GeraNisPadrao, EmpresasCNPJ, ComContrato, Filtro and the date
    ''' ranges) steer the SQL built throughout the form.
    ''' </summary>
    Dim glfclsSelecionaPessoa As clsSelecionaPessoa
    ''' <summary>
    ''' Separator written between the four values of each output line.
    ''' </summary>
    Const glfSeparador = ";"

    ''' <summary>
    ''' Set only by SelecionaPessoa or SelecionaFuncionario. Gera exits without doing anything while
    ''' it holds neither mode, and DadosDivergentes uses it to choose the query that fills the
    ''' selection table.
    ''' </summary>
    Dim lofTipoDeSelecao As enuTipoDeSelecao



#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Recreates a work table in the work database with the fourteen columns shared by the
    ''' selection and critique tables. The Drop runs first and its result is ignored, so a leftover
    ''' table of the same name does not stop the Create. Only the Create's outcome is returned, and
    ''' DadosDivergentes aborts on False.
    ''' </summary>
    Private Function DadosDivergentes_CriaTabela(parTabela As String) As Boolean
        Dim strSQL As String
        Dim fcriou As Boolean

        strSQL = "Drop Table " & parTabela
        fcriou = False

        supExecutaSQL(strSQL, 128, glbDataBaseWorkODBC)

        strSQL = "Create Table " & parTabela & " ("
        strSQL = strSQL & " cdTipo smallint,"
        strSQL = strSQL & " tpInscricao smallint,"
        strSQL = strSQL & " nrInscricao float,"
        strSQL = strSQL & " cdEmpresa integer,"
        ' CPF, NIS and inscription numbers are stored as float, so leading zeros are lost; the
        ' report and Gera restore them with fixed-width formats when printing.
        strSQL = strSQL & " nrCpf float,"
        strSQL = strSQL & " cdPessoa integer,"
        strSQL = strSQL & " nmPessoa varchar(100),"
        strSQL = strSQL & " nmMae varchar(100),"
        strSQL = strSQL & " nrPis float,"
        strSQL = strSQL & " dtNascimento datetime,"
        strSQL = strSQL & " cdMatricula integer,"
        strSQL = strSQL & " sqContrato smallint,"
        strSQL = strSQL & " dtAdmissao datetime,"
        strSQL = strSQL & " dtRescisao datetime,"
        strSQL = strSQL & " )"

        If supExecutaSQL(strSQL, 0, glbDataBaseWorkODBC) Then
            fcriou = True
        End If

        Return fcriou
    End Function
    ''' <summary>
    ''' Returns the employment link codes of one company database whose eSocial worker category
    ''' matches code 901, as a list ready for an IN clause. For example, codes 4 and 7 give " (4,7)
    ''' ". An empty string is returned when the query fails or finds no rows, so a caller can test
    ''' for "" before appending the list.
    ''' </summary>
    Private Function DadosDivergentes_Excecao_VinculoEmpregaticio(ByVal parnmFisicoDB As String) As String
        Dim strSQL As String

        strSQL = "Select CdVinculoEmpregaticio From  " & parnmFisicoDB & ".dbo.VINCULOEMPREGATICIO VE"

        Dim snpExcecao As DAORecordset
        Dim parTexto As String = ""

        DadosDivergentes_Excecao_VinculoEmpregaticio = ""

        ' The link table is qualified with the company database name, while the category table in
        ' the subquery is left unqualified and resolves in the database of the connection used.
        If Not supConsultaSQL(strSQL & " Where VE.cdCategoriaTrabalhador_eSocial =" & " (Select pkid From eSocial_Categoria_Trabalhador Where cd_categoria_trabalhador = 901)", 0, glbDataBaseODBC, snpExcecao) Then
            Exit Function
        End If

        If snpExcecao.EOF Then
            Exit Function
        End If

        ' The list starts as " (" and is closed with ") " after the loop; the surrounding spaces
        ' let it be pasted straight after IN.
        parTexto = " ("

        Do While Not snpExcecao.EOF

            ' A comma goes before every value except the first, which is detected by the text
            ' still being only the opening parenthesis.
            If parTexto <> " (" Then
                parTexto = parTexto & ","

            End If

            If Not IsNull(snpExcecao("cdVinculoEmpregaticio").Value) Then
                parTexto = parTexto & snpExcecao("cdVinculoEmpregaticio").Value
            End If

            snpExcecao.MoveNext()
        Loop

        parTexto = parTexto & ") "
        snpExcecao.Close()

        If parTexto = " (" Then
            Exit Function
        End If

        DadosDivergentes_Excecao_VinculoEmpregaticio = parTexto

        Return DadosDivergentes_Excecao_VinculoEmpregaticio
    End Function
    ''' <summary>
    ''' Drops a work table through the work connection and ignores the result. This lets it be
    ''' called for a table that may not exist, as SelecionaFuncionarioGeraSelecao does before
    ''' creating its own.
    ''' </summary>
    Private Sub ExcluiTabelaWork(parTabela As String)
        Dim strSQL As String

        strSQL = "Drop Table " & parTabela
        supExecutaSQL(strSQL, 128, glbDataBaseWorkODBC)

    End Sub
    ''' <summary>
    ''' Fills the selection work table from a person-selection filter table. Filter rows are joined
    ''' to the person view on inscription type, inscription number, company and person. The employee
    ''' view is left-joined on the same keys, so a person yields one row per contract, or one row
    ''' with null matrícula, contract and dates when there is none. Returns False when the insert
    ''' fails.
    ''' </summary>
    Private Function DadosDivergentes_Seleciona_Pessoa(parTabela As String, parTabelaFiltro As String) As Boolean
        Dim strSQL As String
        Dim fIncluiu As Boolean

        strSQL = "Insert Into " & parTabela
        fIncluiu = False

        strSQL = strSQL & "(cdTipo,"
        strSQL = strSQL & " tpInscricao,"
        strSQL = strSQL & " nrInscricao,"
        strSQL = strSQL & " cdEmpresa,"
        strSQL = strSQL & " NrCpf,"
        strSQL = strSQL & " cdPessoa,"
        strSQL = strSQL & " nmPessoa,"
        strSQL = strSQL & " nmMae,"
        strSQL = strSQL & " NrPis,"
        strSQL = strSQL & " dtNascimento,"
        strSQL = strSQL & " cdMatricula,"
        strSQL = strSQL & " sqContrato,"
        strSQL = strSQL & " dtAdmissao,"
        strSQL = strSQL & " dtRescisao) "

        ' Selection rows are always tagged cdTipo 0; only the critique table uses the codes 1 to
        ' 3.
        strSQL = strSQL & " Select 0 as cdTipo,"
        strSQL = strSQL & " P.tpInscricao,"
        strSQL = strSQL & " P.nrInscricao,"
        strSQL = strSQL & " P.cdEmpresa,"
        strSQL = strSQL & " P.NrCpf,"
        strSQL = strSQL & " P.cdPessoa,"
        strSQL = strSQL & " P.nmPessoa,"
        strSQL = strSQL & " P.nmMae,"
        strSQL = strSQL & " P.NrPis,"
        strSQL = strSQL & " P.dtNascimento,"
        strSQL = strSQL & " F.cdMatricula,"
        strSQL = strSQL & " F.sqContrato,"
        strSQL = strSQL & " F.dtAdmissao,"
        strSQL = strSQL & " F.dtRescisao"

        ' The filter name arrives bare and is qualified here with the work database, because the
        ' statement runs on the main connection where the views live.
        strSQL = strSQL & " From " & NomeDatabaseGPWork & ".DBO." & parTabelaFiltro & " W"
        strSQL = strSQL & " Inner Join GPview_eSocial_EmpresaPessoa P ON (W.tpInscricao = P.TpInscricao"
        strSQL = strSQL & "                              And W.nrInscricao = P.NrInscricao"
        strSQL = strSQL & "                              And W.cdEmpresa = P.cdempresa"
        strSQL = strSQL & "                              And W.cdPessoa = P.cdPessoa)"

        strSQL = strSQL & " LEFT JOIN GPview_eSocial_EmpresaFuncionario F ON (F.tpInscricao = P.TpInscricao"
        strSQL = strSQL & "                              AND F.NrInscricao = P.NrInscricao"
        strSQL = strSQL & "                              AND F.cdempresa = P.cdempresa"
        strSQL = strSQL & "                              AND F.cdPessoa = P.cdPessoa)"

        If Not supExecutaSQL(strSQL, 0, glbDataBaseODBC) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Same fill as the person variant, but driven by an employee filter. Each filter row is
    ''' matched by matrícula and contract to the employee view within the current company
    ''' (glbCdEmpresa) only. An inner join to the person view keeps just employees with a person
    ''' record, so every inserted row carries contract data.
    ''' </summary>
    Private Function DadosDivergentes_Seleciona_Funcionario(parTabela As String, parTabelaFiltro As String) As Boolean
        Dim strSQL As String
        Dim fIncluiu As Boolean

        strSQL = "Insert Into " & parTabela
        fIncluiu = False

        strSQL = strSQL & "(cdTipo,"
        strSQL = strSQL & " tpInscricao,"
        strSQL = strSQL & " nrInscricao,"
        strSQL = strSQL & " cdEmpresa,"
        strSQL = strSQL & " NrCpf,"
        strSQL = strSQL & " cdPessoa,"
        strSQL = strSQL & " nmPessoa,"
        strSQL = strSQL & " nmMae,"
        strSQL = strSQL & " NrPis,"
        strSQL = strSQL & " dtNascimento,"
        strSQL = strSQL & " cdMatricula,"
        strSQL = strSQL & " sqContrato,"
        strSQL = strSQL & " dtAdmissao,"
        strSQL = strSQL & " dtRescisao) "

        strSQL = strSQL & " Select 0 as cdTipo,"
        strSQL = strSQL & " P.tpInscricao,"
        strSQL = strSQL & " P.nrInscricao,"
        strSQL = strSQL & " P.cdEmpresa,"
        strSQL = strSQL & " P.NrCpf,"
        strSQL = strSQL & " P.cdPessoa,"
        strSQL = strSQL & " P.nmPessoa,"
        strSQL = strSQL & " P.nmMae,"
        strSQL = strSQL & " P.NrPis,"
        strSQL = strSQL & " P.dtNascimento,"
        strSQL = strSQL & " F.cdMatricula,"
        strSQL = strSQL & " F.sqContrato,"
        strSQL = strSQL & " F.dtAdmissao,"
        strSQL = strSQL & " F.dtRescisao"

        ' parTabelaFiltro is used as given, because the name built by
        ' SelecionaFuncionarioGeraSelecao is already qualified with the work database.
        strSQL = strSQL & " From " & parTabelaFiltro & " W"
        strSQL = strSQL & " Inner Join GPview_eSocial_EmpresaFuncionario F ON (F.cdMatricula = W.cdMatricula"
        strSQL = strSQL & "                                                AND F.sqContrato = W.sqContrato"
        strSQL = strSQL & "                                                AND F.cdEmpresa = " & glbCdEmpresa & ")"
        strSQL = strSQL & " Inner Join GPview_eSocial_EmpresaPessoa P ON (P.cdEmpresa = F.cdEmpresa"
        strSQL = strSQL & "                                           And P.cdPessoa = F.cdPessoa)"

        If Not supExecutaSQL(strSQL, 0, glbDataBaseODBC) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Copies every selection row whose CPF is zero into the critique table as cdTipo 2. Any such
    ''' row makes the critique report non-empty, which stops DadosDivergentes from returning a
    ''' table, so no file is written.
    ''' </summary>
    Private Function DadosDivergentes_IncluiCPF0(parTabelaSeleciona As String, parTabelaDivergente As String) As Boolean
        Dim strSQL As String
        Dim fIncluiu As Boolean

        strSQL = "Insert Into " & parTabelaDivergente
        fIncluiu = False

        strSQL = strSQL & " (cdTipo,"                '1
        strSQL = strSQL & " tpInscricao,"            '2
        strSQL = strSQL & " nrInscricao,"            '3
        strSQL = strSQL & " cdEmpresa,"              '4
        strSQL = strSQL & " NrCpf,"                  '5
        strSQL = strSQL & " cdPessoa,"               '6
        strSQL = strSQL & " nmPessoa,"               '7
        strSQL = strSQL & " nmMae,"                  '8
        strSQL = strSQL & " NrPis,"                  '9
        strSQL = strSQL & " DtNascimento,"           '0
        strSQL = strSQL & " cdMatricula,"            '1
        strSQL = strSQL & " sqContrato,"             '2
        strSQL = strSQL & " DtAdmissao,"             '3
        strSQL = strSQL & " dtRescisao) "            '4

        strSQL = strSQL & " Select 2 as cdTipo,"     '1
        strSQL = strSQL & " tpInscricao,"            '2
        strSQL = strSQL & " nrInscricao,"            '3
        strSQL = strSQL & " cdEmpresa,"              '4
        strSQL = strSQL & " NrCpf,"                  '5
        strSQL = strSQL & " cdPessoa,"               '6
        strSQL = strSQL & " nmPessoa,"               '7
        strSQL = strSQL & " nmMae,"                  '8
        strSQL = strSQL & " NrPis,"                  '9
        strSQL = strSQL & " dtNascimento,"           '0
        strSQL = strSQL & " cdMatricula,"            '1
        strSQL = strSQL & " sqContrato,"             '2
        strSQL = strSQL & " dtAdmissao,"             '3
        strSQL = strSQL & " dtRescisao"              '4

        strSQL = strSQL & " From " & parTabelaSeleciona & " W"

        strSQL = strSQL & " Where W.nrCpf = 0"

        If Not supExecutaSQL(strSQL, 0, glbDataBaseWorkODBC) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Joins the selection table to itself to find rows that share a positive CPF with another row
    ''' but differ in name, NIS or birth date, and copies each such P row into the critique table. A
    ''' person with several contracts has several rows with the same personal data, which match
    ''' without differing, so contracts alone never count as a divergence. A row matching several
    ''' others is inserted once per match; the DISTINCT in the report query collapses those
    ''' duplicates.
    ''' </summary>
    Private Function DadosDivergentes_IncluiDivergente(parTabelaSeleciona As String, parTabelaDivergente As String) As Boolean
        Dim strSQL As String
        Dim fIncluiu As Boolean

        strSQL = "Insert Into " & parTabelaDivergente
        fIncluiu = False

        strSQL = strSQL & " (cdTipo,"                '1
        strSQL = strSQL & " tpInscricao,"            '2
        strSQL = strSQL & " nrInscricao,"            '3
        strSQL = strSQL & " cdEmpresa,"              '4
        strSQL = strSQL & " NrCpf,"                  '5
        strSQL = strSQL & " cdPessoa,"               '6
        strSQL = strSQL & " nmPessoa,"               '7
        strSQL = strSQL & " nmMae,"                  '8
        strSQL = strSQL & " NrPis,"                  '9
        strSQL = strSQL & " dtNascimento,"           '0
        strSQL = strSQL & " cdMatricula,"            '1
        strSQL = strSQL & " sqContrato,"             '2
        strSQL = strSQL & " dtAdmissao,"             '3
        strSQL = strSQL & " dtRescisao) "            '4

        strSQL = strSQL & " Select "                                                                                                               '1
        ' cdTipo is 1 for an ordinary positive CPF, 3 for the all-nines CPF, and 2 for zero.
        ' Because the join below demands P.NrCpf > 0, only 1 or 3 arise here, and zero CPFs arrive
        ' only through DadosDivergentes_IncluiCPF0. Example: 12345678901 gives 1 and 99999999999
        ' gives 3.
        strSQL = strSQL & " Case When P.nrCpf > 0 and P.nrCpf <> 99999999999 then 1 else Case when P.NrCpf = 0 then 2 else 3 end end as cdTipo, "
        strSQL = strSQL & " P.tpInscricao,"          '2
        strSQL = strSQL & " P.nrInscricao,"          '3
        strSQL = strSQL & " P.cdEmpresa,"            '4
        strSQL = strSQL & " P.NrCpf,"                '5
        strSQL = strSQL & " P.cdPessoa,"             '6
        strSQL = strSQL & " P.nmPessoa,"             '7
        strSQL = strSQL & " P.nmMae,"                '8
        strSQL = strSQL & " P.NrPis,"                '9
        strSQL = strSQL & " P.dtNascimento,"         '0
        strSQL = strSQL & " P.cdMatricula,"          '1
        strSQL = strSQL & " P.sqContrato,"           '2
        strSQL = strSQL & " P.dtAdmissao,"           '3
        strSQL = strSQL & " P.dtRescisao"          '4

        strSQL = strSQL & " From " & parTabelaSeleciona & " P"
        strSQL = strSQL & " INNER JOIN " & parTabelaSeleciona & " P1"
        strSQL = strSQL & " ON (P1.NrCpf = P.NrCpf And P.NrCpf > 0"
        strSQL = strSQL & " AND ("

        strSQL = strSQL & "     (P1.nmPessoa <> P.nmPessoa)"

        ' With GeraNisPadrao = 1, only a real NIS difference counts. Otherwise a zero or all-nines
        ' NIS on P1 is itself a divergence, and since P1 can be the same row as P, even a lone
        ' person whose NIS is 0 is reported and blocks the file. With the flag on, Gera writes the
        ' fixed default NIS for those people instead.
        If glfclsSelecionaPessoa.GeraNisPadrao = 1 Then
            strSQL = strSQL & "  OR (P1.NrPis <> P.NrPis)"
        Else
            strSQL = strSQL & "  OR (P1.NrPis <> P.NrPis OR P1.NrPis = 0 OR P1.NrPis = 99999999999)"
        End If

        strSQL = strSQL & "  OR (P1.DtNascimento <> P.DtNascimento)"
        strSQL = strSQL & "     )"
        strSQL = strSQL & "    )"

        If Not supExecutaSQL(strSQL, 0, glbDataBaseWorkODBC) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Removes rows from the selection table according to the contract filters of the person
    ''' selection. It first runs the company query and returns False if that fails; the recordset is
    ''' closed without being read. Deletions happen only when ComContrato = 1, and any failing
    ''' Delete returns False so DadosDivergentes stops.
    ''' </summary>
    Private Function DadosDivergentes_Excecao(parTabela As String) As Boolean
        Dim strSQL As String
        Dim snpExcecao As DAORecordset

        DadosDivergentes_Excecao = False

        strSQL = "Select cdempresa, nmFisicoDB From GPview_eSocial_Empresa"
        ' With EmpresasCNPJ the scope widens from the current company code to every company with
        ' the current inscription type and number, the number being compared as text.
        If Not glfclsSelecionaPessoa.EmpresasCNPJ Then
            strSQL = strSQL & " Where cdEmpresa = " & glbCdEmpresa
        Else
            strSQL = strSQL & " Where tpInscricao = " & glbTpInscricao
            strSQL = strSQL & "   And nrInscricao = '" & glbNrInscricao & "'"
        End If

        If Not supConsultaSQL(strSQL, 0, glbDataBaseODBC, snpExcecao) Then
            Return False
        End If

        snpExcecao.Close()

        If glfclsSelecionaPessoa.ComContrato = 1 Then
            If glfclsSelecionaPessoa.AdmitidosPeriodoDe = 1 Then

                ' Keeps only people who have, in the same company, at least one row admitted
                ' between dtDe and dtAte; every row of anyone else is deleted, other contracts
                ' included. Example: a person with one contract admitted inside the range and one
                ' before it keeps both rows, while a person whose only admission lies outside
                ' loses all. People with no contract have a null admission date and are removed as
                ' well.
                strSQL = "Delete From " & parTabela
                strSQL = strSQL & " WHERE cdPessoa Not IN "
                strSQL = strSQL & " (Select cdPessoa From " & parTabela & " T "
                strSQL = strSQL & " WHERE T.cdEmpresa = " & parTabela & ".cdEmpresa"
                ' Dates are written as #mm/dd/yyyy# literals, so the month comes first regardless
                ' of the user's locale.
                strSQL = strSQL & " And T.DtAdmissao Between #" & Format6(glfclsSelecionaPessoa.dtDe, "mm/dd/yyyy") & "# AND #" & Format6(glfclsSelecionaPessoa.dtAte, "mm/dd/yyyy") & "# "
                strSQL = strSQL & " )"

                If Not supExecutaSQL(strSQL, 0, glbDataBaseODBC) Then
                    Return False
                End If
            End If

            If glfclsSelecionaPessoa.NaoConsideraDemitidosAnterior = 1 Then

                strSQL = "Delete From " & parTabela
                ' Deletes rows whose rescission is earlier than the cutoff. A null rescission is
                ' replaced by a far-future date, so contracts without rescission are kept.
                strSQL = strSQL & " Where COALESCE(dtRescisao,'12/31/2999') < #" & Format6(glfclsSelecionaPessoa.dtRescisao, "mm/dd/yyyy") & "# "

                If Not supExecutaSQL(strSQL, 0, glbDataBaseODBC) Then
                    Return False
                End If
            End If
        End If


        Return True
    End Function
    ''' <summary>
    ''' Builds one SELECT of cdPessoa for each company database returned by the company query and
    ''' joins them with UNION. Each part picks employees with situação 3 or whose employment link
    ''' has eSocial category 901. Every part refers to W.cdEmpresa, so the text only works inside a
    ''' query that aliases a table as W. Returns "" when the company query fails or finds no
    ''' companies.
    ''' </summary>
    Private Function MontaSqlExcecao() As String
        Dim strSQL As String
        Dim fIncluiu As Boolean
        Dim snpExcecao As DAORecordset
        Dim parnome_database As String


        strSQL = "Select cdempresa, nmFisicoDB From GPview_eSocial_Empresa"
        If Not glfclsSelecionaPessoa.EmpresasCNPJ Then
            strSQL = strSQL & " Where cdEmpresa = " & glbCdEmpresa
        Else
            strSQL = strSQL & " Where tpInscricao = " & glbTpInscricao
            strSQL = strSQL & "   And nrInscricao = '" & glbNrInscricao & "'"
        End If

        If Not supConsultaSQL(strSQL, 0, glbDataBaseODBC, snpExcecao) Then
            Return ""
        End If


        strSQL = ""

        Do While Not snpExcecao.EOF

            If strSQL <> "" Then
                strSQL = strSQL & " UNION "
            End If

            ' nmFisicoDB is the database name of each company; it qualifies that company's
            ' Funcionario, Empresa and VINCULOEMPREGATICIO tables.
            parnome_database = snpExcecao("nmFisicoDB").Value

            Dim parStr As String
            ' Funcionario is joined to the Empresa rows with a positive code, and the outer
            ' W.cdEmpresa then narrows them to the company being checked.
            parStr = " Select cdPessoa From " & parnome_database & ".dbo.Funcionario F"
            parStr = parStr & " Inner Join " & parnome_database & ".dbo.Empresa E ON (E.cdEmpresa > 0)"
            parStr = parStr & " Where E.cdEmpresa = W.cdEmpresa"
            parStr = parStr & " And F.inSituacaoFuncional = 3"
            parStr = parStr & " OR F.CdVinculoEmpregaticio IN (Select CdVinculoEmpregaticio From  " & parnome_database & ".dbo.VINCULOEMPREGATICIO VE"
            parStr = parStr & " Where VE.cdvinculoempregaticio = F.cdvinculoempregaticio And ve.cdCategoriaTrabalhador_eSocial ="
            parStr = parStr & " (Select pkid From eSocial_Categoria_Trabalhador Where cd_categoria_trabalhador = 901) )"

            strSQL = strSQL & parStr

            snpExcecao.MoveNext()
        Loop
        snpExcecao.Close()

        Return strSQL
    End Function
    ''' <summary>
    ''' Records the person mode before running the person selection, so a later Gera reads
    ''' GeraSelecao from this same object.
    ''' </summary>
    Private Sub SelecionaPessoa()
        lofTipoDeSelecao = enuTipoDeSelecao.Pessoa
        glfclsSelecionaPessoa.Seleciona()
    End Sub
    ''' <summary>
    ''' Sets the employee mode and configures the shared options before showing the selection form.
    ''' The S/N flags turn off the display and inclusion of dismissed employees and turn on the
    ''' assignment and function options. All guides stay visible, and situações 1 to 3 are
    ''' preselected while 4 is cleared.
    ''' </summary>
    Private Sub SelecionaFuncionario()

        lofTipoDeSelecao = enuTipoDeSelecao.Funcionario
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inOrganogramaQuebra = -1
        dadosSelecaoFuncionario.inEscondeGuiaSelecao = False
        dadosSelecaoFuncionario.inEscondeGuiaQuebra = False
        dadosSelecaoFuncionario.inEscondeGuiaClassificacao = False
        dadosSelecaoFuncionario.inEscondeGuiaFiltro = False
        dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
        dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
        dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
        dadosSelecaoFuncionario.inSituacaoFuncional(4) = False
        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

    End Sub

    ''' <summary>
    ''' Prepares a name for the output file. Line breaks are removed by Tira_Enter and accents by
    ''' funTiraAcentuacaoPessoa, then every character found in the punctuation list is replaced by a
    ''' space and every other character is kept, so the length after those two steps is unchanged.
    ''' Example: "D'Avila-Souza" becomes "D Avila Souza". UCase affects only the lookup; the
    ''' original character is what gets written.
    ''' </summary>
    Private Function MontaNome(parWord As String) As String
        Dim parNome As String = parWord
        Dim fWord As String = ""
        Dim fcontador As Short
        Dim fTamanho As Short
        Dim StrCaracInvalido As String = "'!#$%¨&*()^`´:\|/,;?=+-_"

        parNome = Tira_Enter(parNome)
        parNome = funTiraAcentuacaoPessoa(parNome)
        fTamanho = Len6(parNome)

        For fcontador = 1 To fTamanho
            If InStr(1, StrCaracInvalido, UCase(Mid(parNome, fcontador, 1))) > 0 Then
                fWord = fWord & " "
            Else
                fWord = fWord & Mid(parNome, fcontador, 1)
            End If
        Next fcontador

        MontaNome = fWord

    End Function
    ''' <summary>
    ''' Prepares the form. Gera stays hidden until a selection is made, the person selection object
    ''' is created, and the default file name is built from the company inscription and today's date
    ''' as ddmmyyyy in the application folder. If the company query fails, the sub exits early
    ''' without setting the folder.
    ''' </summary>
    Private Sub Form_Load()

        Dim snpGeraAux As DAORecordset

        Try
            ajustaPropriedadesPadrao(Me)

            ' Bloqueia Botões indevidos                               '
            sbbButtonBar.Buttons.Item("Gera").Visible = False


            glfclsSelecionaPessoa = New clsSelecionaPessoa

            If Not supCreateRecordset("SELECT nrInscricao FROM  Empresa WHERE cdEmpresa = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpGeraAux) Then Exit Sub

            ' When the company is not found, locnmArquivo keeps its previous value and nrInscricao
            ' stays zero, so the dialog and Limpa later build the name with 0 as the inscription.
            If Not snpGeraAux.EOF Then
                locnmArquivo = "TORRAVO_GP_Qualificacao_Cadastral_" & snpGeraAux("nrInscricao").Value & "_" & Format6(Today, "ddmmyyyy")
                nrInscricao = CDbl(snpGeraAux("nrInscricao").Value)
            End If

            Call snpGeraAux.Close()

            ' The file box starts empty, so the selection path of Gera asks for a destination
            ' until one is typed or picked in the dialog.
            locnmdir = App6.Path
            txtNmArquivo.Text = ""
            locVerifica = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Dispatches the button-bar events. After a person selection the employee "Seleciona" button
    ''' is hidden, so the two modes are not mixed until Limpa shows it again. Both selections reveal
    ''' Gera and send focus to the file name box.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento

                Case "Gera"
                    Call Gera()

                Case "Seleciona Pessoa"

                    SelecionaPessoa()
                    sbbButtonBar.Buttons.Item("Gera").Visible = True
                    supVoltaCampo(txtNmArquivo)
                    sbbButtonBar.Buttons.Item("Seleciona").Visible = False

                Case "Seleciona"

                    SelecionaFuncionario()
                    sbbButtonBar.Buttons.Item("Gera").Visible = True
                    supVoltaCampo(txtNmArquivo)

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Runs the consistency check that must pass before the file is written. It returns the
    ''' selection table name on success, or "" when a step failed or critiques were found. It
    ''' creates QCS for the selection and QCD for the critiques, fills QCS by mode, deletes rows
    ''' excluded by the contract filters, and copies zero-CPF and conflicting rows into QCD. An
    ''' empty QCD is dropped and QCS is returned for Gera to read and drop; otherwise the report is
    ''' printed and both tables are dropped.
    ''' </summary>
    Private Function DadosDivergentes(parTabelaFiltro As String) As String
        Dim parWhere As String
        Dim FSelect As String
        Dim parSigla As String
        Dim snpGeraRelatorio As DAORecordset
        Dim nmarquivo As String
        Dim nmTabela As String
        Dim nmTabela2 As String
        Dim nmTabela3 As String
        Dim FcdLocalAnterior As String
        Dim parTexto As String
        Dim parSqlExcecao As String


        parWhere = ""
        parSigla = ""
        nmTabela = ""
        parTexto = ""

        Call InstanciaProgressoAtualiza("Processando", "Qualificação Cadastral", "Crianto tabela...", " ", 0)

        ' The name is the work database plus QCS, the inscription, the user code and six timer
        ' digits, so each user gets separate tables. QCD below uses the same suffix, and the
        ' different prefix keeps the two apart even when the timer digits are equal.
        nmTabela = NomeDatabaseGPWork & ".DBO.QCS" & Trim(glbNrInscricao) & Trim(Str(glbCdUsuario)) & Format6(Timer6(), "000000")
        If Not DadosDivergentes_CriaTabela(nmTabela) Then
            DadosDivergentes = ""
            Exit Function
        End If

        nmTabela2 = NomeDatabaseGPWork & ".DBO.QCD" & Trim(glbNrInscricao) & Trim(Str(glbCdUsuario)) & Format6(Timer6(), "000000")
        If Not DadosDivergentes_CriaTabela(nmTabela2) Then
            DadosDivergentes = ""
            Exit Function
        End If

        Call InstanciaProgressoAtualiza("Processando", "Qualificação Cadastral", "Selecionando...", " ", 0)

        ' Any mode other than Pessoa uses the employee fill.
        If lofTipoDeSelecao = enuTipoDeSelecao.Pessoa Then
            If Not DadosDivergentes_Seleciona_Pessoa(nmTabela, parTabelaFiltro) Then
                DadosDivergentes = ""
                Exit Function
            End If
        Else
            If Not DadosDivergentes_Seleciona_Funcionario(nmTabela, parTabelaFiltro) Then
                DadosDivergentes = ""
                Exit Function
            End If
        End If

        Call InstanciaProgressoAtualiza("Processando", "Qualificação Cadastral", "Verificando...", " ", 0)

        ' The contract filters run before the checks, so excluded people neither reach the file
        ' nor produce critiques.
        If Not DadosDivergentes_Excecao(nmTabela) Then
            DadosDivergentes = ""
            Exit Function
        End If

        Call InstanciaProgressoAtualiza("Processando", "Qualificação Cadastral", "CPF = 0...", " ", 0)

        ' Zero-CPF rows are copied before the self-join, because that join ignores CPF 0 and this
        ' step is their only route into the report.
        If Not DadosDivergentes_IncluiCPF0(nmTabela, nmTabela2) Then
            DadosDivergentes = ""
            Exit Function
        End If

        Call InstanciaProgressoAtualiza("Processando", "Qualificação Cadastral", "Divergentes...", " ", 0)

        If Not DadosDivergentes_IncluiDivergente(nmTabela, nmTabela2) Then
            DadosDivergentes = ""
            Exit Function
        End If


        ' Imprime Relatorio der criticas                     
        If Not supCreateRecordset("Select DISTINCT * From " & nmTabela2 & " Order By cdTipo, NrCpf, nmPessoa", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpGeraRelatorio) Then Call subTrataErro()

        ' An empty critique table means every check passed: only QCD is dropped and QCS is handed
        ' back, so Gera must drop it after use. The DISTINCT in the query above collapses the
        ' duplicates left by the self-join, and its ordering by cdTipo, CPF and name groups each
        ' conflicting CPF for the report.
        If snpGeraRelatorio.EOF = True Then
            ExcluiTabelaWork(nmTabela2)
            DadosDivergentes = nmTabela
            snpGeraRelatorio.Close()
            Exit Function
        End If

        ' At least one critique exists here; the user is warned and the progress window is closed
        ' before the report opens.
        supSMsgBox("O arquivo não pode ser gerado com dados divergentes cadastrados para o mesmo CPF. Verifique as críticas.", 48)

        InstanciaProgressoDestroi()

        With glbNovoParametrosRelatorio

            .Carrega(179)
            .inImprimeAcentuacao = True

            ' If the report cannot be started, the function leaves without setting its result. A
            ' Nothing string compares equal to "" in VB, so Gera treats this like any other
            ' failure and stops.
            If Not supInicializaRelatorio(0, "<@" & glbNomeEmpresa & "@><@Críticas na geração do arquivo de envio para a Qualificação Cadastral@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@CPF            NIS         Nome                                                         Nasc.    Emp. Matr./Cont. Admissão Rescisão@>", Nothing) Then Exit Function

            FcdLocalAnterior = ""

            Do While Not snpGeraRelatorio.EOF

                ' A cancelled report stops printing, but the tables are still dropped and "" is
                ' still returned.
                If glbRelatorioCancelado Then Exit Do

                locLinha.Value = ""


                ' Restores the CPF layout lost by storing it as float: the last two digits become
                ' the check digits after the dash, and the rest is padded by the nine-digit
                ' format. Example: stored 123456789 (CPF 00123456789) has nine characters, so
                ' Mid(1,7) gives 1234567 and Mid(8,2) gives 89. Values below 1 print as all zeros.
                If Val(snpGeraRelatorio("nrCPF").Value) < 1 Then
                    parTexto = Format6(0, "000,000,000") & "-" & Format6(0, "00")

                ElseIf Len6(CStr(snpGeraRelatorio("nrCPF").Value)) < 10 Then
                    parTexto = Format6(Mid(CStr(snpGeraRelatorio("nrCPF").Value), 1, 7), "000,000,000") & "-" & Format6(Mid(CStr(snpGeraRelatorio("nrCPF").Value), 8, 2), "00")

                ElseIf Len6(CStr(snpGeraRelatorio("nrCPF").Value)) < 11 Then
                    parTexto = Format6(Mid(CStr(snpGeraRelatorio("nrCPF").Value), 1, 8), "000,000,000") & "-" & Format6(Mid(CStr(snpGeraRelatorio("nrCPF").Value), 9, 2), "00")
                Else
                    parTexto = Format6(Mid(CStr(snpGeraRelatorio("nrCPF").Value), 1, 9), "000,000,000") & "-" & Format6(Mid(CStr(snpGeraRelatorio("nrCPF").Value), 10, 2), "00")
                End If

                ' The CPF is printed only on the first row of each run of equal CPFs and left
                ' blank on the rows that follow, which works because the query sorts by CPF within
                ' each cdTipo.
                If FcdLocalAnterior <> parTexto Then
                    supMontaLinha(locLinha, parTexto, 14, "D", 1)
                    FcdLocalAnterior = parTexto
                Else
                    supMontaLinha(locLinha, "", 14, "D", 1)
                End If

                ' The remaining columns follow the report heading: NIS padded to eleven digits,
                ' name, birth date, company, matrícula/contract, admission and rescission.
                supMontaLinha(locLinha, Format6(Format6(snpGeraRelatorio("NrPis").Value, "00000000000"), "@@@@@@@@@@@"), 11, "E", 16)
                supMontaLinha(locLinha, CStr(snpGeraRelatorio("nmPessoa").Value), 60, "E", 28)
                supMontaLinha(locLinha, Format6(snpGeraRelatorio("DtNascimento").Value, "dd/mm/yy"), 8, "E", 89)
                supMontaLinha(locLinha, CStr(snpGeraRelatorio("cdEmpresa").Value), 4, "D", 98)

                If IsNull(snpGeraRelatorio("cdMatricula").Value) Then
                    supMontaLinha(locLinha, "", 20, "E", 103)

                Else
                    ' The matrícula is shown with a dash before its last digit, followed by the
                    ' contract sequence; matrícula 1234567 with contract 1 prints as 123456-7/1. A
                    ' person without a contract has a null matrícula and gets a blank column.
                    supMontaLinha(locLinha, Format6(snpGeraRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & snpGeraRelatorio("sqContrato").Value, 20, "E", 103)
                End If

                supMontaLinha(locLinha, Format6(snpGeraRelatorio("dtAdmissao").Value, "dd/mm/yy"), 8, "E", 115)
                supMontaLinha(locLinha, Format6(snpGeraRelatorio("dtRescisao").Value, "dd/mm/yy"), 8, "E", 124)
                supImprimeLinha(locLinha.Value, "")


                snpGeraRelatorio.MoveNext()
            Loop

            supFinalizaRelatorio(Nothing)

            DadosDivergentes = ""

            snpGeraRelatorio.Close()

            ' Both tables are dropped here, unlike on the success path, because nothing will be
            ' generated from QCS.
            ExcluiTabelaWork(nmTabela2)
            ExcluiTabelaWork(nmTabela)

        End With

    End Function
    ''' <summary>
    ''' Produces the output file. When Filtro is not "E", it builds the selection table, runs
    ''' DadosDivergentes and, only when a table comes back, writes one line per distinct CPF, NIS,
    ''' name and birth date; it then offers the file and a report of default-NIS rows. When Filtro
    ''' is "E", it skips the checks and writes the same layout from external entities paid in a date
    ''' range. Both paths exit before Trata_Erro, which is reached only by GoTo after a confirmed
    ''' cancellation.
    ''' </summary>
    Private Sub Gera()

        Dim parSelecao As String
        Dim parLinha As String
        Dim parSqlExcecao As String
        Dim parWhere As String
        Dim parTabela As String
        Dim DivergenteTabela As String
        Dim SelecionaEEFornecedor As String
        Dim OrderTabela As String
        Dim rsWorkFuncionario As DAORecordset
        Dim snpWorkSemNis As DAORecordset
        Dim snpWorkSemPis As String
        Dim snpGeraAux4 As String

        Dim conexaoUnicaEE As String


        parLinha = ""
        parSqlExcecao = ""
        parWhere = ""
        parTabela = ""
        DivergenteTabela = ""
        SelecionaEEFornecedor = ""
        OrderTabela = ""

        ' Only this path requires the file box to be filled; both paths build the actual path in
        ' AbreArquivo from locnmdir and locnmArquivo.
        If glfclsSelecionaPessoa.Filtro <> "E" Then

            If txtNmArquivo.Text = "" Then
                supSMsgBox("Informe o arquivo de destino.", 48)
                Exit Sub
            End If


            Call InstanciaProgressoCria("Processando", 1, False, "Qualificação Cadastral", "Selecionando...", " ", " ", False)

            'Parte da seleção
            Select Case lofTipoDeSelecao
                ' In person mode the selection object produces its own filter table. In employee
                ' mode SelecionaFuncionarioGeraSelecao builds one and returns "" when its SELECT
                ' INTO fails.
                Case enuTipoDeSelecao.Pessoa
                    parTabela = glfclsSelecionaPessoa.GeraSelecao
                Case enuTipoDeSelecao.Funcionario
                    parTabela = SelecionaFuncionarioGeraSelecao()
                    If parTabela = "" Then
                        supSMsgBox("Não há dados a serem gerados para a seleção atual", 48)
                        Exit Sub
                    End If
                Case Else
                    Exit Sub
            End Select


            Call InstanciaProgressoAtualiza("Processando", "Qualificação Cadastral", "Verificando...", " ", 0)

            ' DivergenteTabela receives the selection work table, which is returned only when no
            ' critiques were found. A "" result means the critique report was printed or a step
            ' failed, so Gera is hidden again and nothing is written.
            DivergenteTabela = DadosDivergentes(parTabela)

            If DivergenteTabela = "" Then
                sbbButtonBar.Buttons.Item("Gera").Visible = False
                Call InstanciaProgressoDestroi()
                Exit Sub
            End If
            Call InstanciaProgressoCria("Processando", 1, True, "Qualificação Cadastral", "Gerando...", " ", " ", False)
            ' AbreArquivo turns locnmArquivo into the full path, deletes any existing file of that
            ' name and opens it for output. It returns -1 for an invalid folder or a failed open.
            locNumeroArquivo = AbreArquivo(locnmArquivo)


            ' Faz inserção dos dados no arquivo
            SelecionaEEFornecedor = "Select Distinct nrCpf, nrPis, nmPessoa, DtNascimento From " & DivergenteTabela & " Order by nrCpf"
            ' DISTINCT over the four output columns writes each person once even when they have
            ' several contracts in the selection table; rows come out in CPF order.
            Call funCreateRecordsetEx(SelecionaEEFornecedor, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rsWorkFuncionario)


            'Necessário criar rs para verificar se tem NIS com zeros ou 99999999999 quando Gera NIS padrão = Sim
            If glfclsSelecionaPessoa.GeraNisPadrao = 1 Then
                ' This query is built only when GeraNisPadrao = 1, so snpWorkSemNis stays Nothing
                ' otherwise; the IsNothing checks further down depend on that.
                snpWorkSemPis = "Select Distinct nrCpf, nrPis, nmPessoa, DtNascimento From " & DivergenteTabela & " where NrPis = 0  or NrPis =  99999999999 Order by nrCpf"
                Call funCreateRecordsetEx(snpWorkSemPis, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpWorkSemNis)
            End If

            Do While Not rsWorkFuncionario.EOF

                DoEvents6()

                ' Cancellation is checked once per record, and DoEvents6 lets the cancel request
                ' be processed. A confirmed cancel jumps to Trata_Erro, which deletes the partial
                ' file.
                If glbRelatorioCancelado Then
                    If supFMsgBox("Confirma o cancelamento?", 36) = vbYes Then
                        GoTo Trata_Erro
                    End If
                End If

                parLinha = ""
                ' Line layout is CPF padded to eleven digits, NIS, name cleaned by MontaNome, and
                ' birth date as ddmmyyyy, joined by glfSeparador. For example, a CPF stored as
                ' 123456789 is written as 00123456789.
                parLinha = parLinha & Format6(rsWorkFuncionario("nrCPF").Value, "00000000000")
                parLinha = parLinha & glfSeparador

                ' With GeraNisPadrao = 1, a NIS of 0 or all nines is replaced by the fixed NIS
                ' text; these same rows are listed later in the default-NIS report.
                If (glfclsSelecionaPessoa.GeraNisPadrao = 1) And (rsWorkFuncionario("NrPis").Value = 0 Or rsWorkFuncionario("NrPis").Value = 99999999999) Then
                    parLinha = parLinha & Format6("13333333332")
                Else
                    parLinha = parLinha & Format6(rsWorkFuncionario("NrPis").Value, "00000000000")
                End If

                parLinha = parLinha & glfSeparador
                parLinha = parLinha & MontaNome(CStr(rsWorkFuncionario("nmPessoa").Value))
                parLinha = parLinha & glfSeparador
                parLinha = parLinha & Format6(rsWorkFuncionario("DtNascimento").Value, "ddmmyyyy")

                'Grava todos os dados
                FilePrintLine6(1, parLinha)

                rsWorkFuncionario.MoveNext()

            Loop


            FileClose6(locNumeroArquivo)


            InstanciaProgressoDestroi()


            ' FileLen checks the path that AbreArquivo placed in the text box; a length of zero
            ' means the recordset produced no lines.
            If FileLen(txtNmArquivo.Text) = 0 Then
                supSMsgBox("Não há dados a serem gerados para a seleção atual", 48)
            Else

                ' When ChamaAplicativoAssociado returns anything other than "0", the file is then
                ' shown with supVisualizacaoRelatorio.
                If supFMsgBox("Arquivo " & txtNmArquivo.Text & " gerado com sucesso!" & vbCr &
                vbCr & " Você deseja visualizar o arquivo?", vbYesNo) = vbYes Then
                    Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    glbRetorno = CStr(ChamaAplicativoAssociado(Me, txtNmArquivo.Text, 0, False))
                    If glbRetorno <> "0" Then
                        supVisualizacaoRelatorio(True, txtNmArquivo.Text)
                    End If
                End If

                'Se Gera NIS Padrão = Sim, Imprime relatório com os registro que foram gerados com Nis zerado ou igual a 99999999999
                If glfclsSelecionaPessoa.GeraNisPadrao = 1 Then
                    ' The default-NIS report is offered only when such rows exist. Each row shows
                    ' the CPF once per run of equal CPFs, the original NIS, the name and the birth
                    ' date, using the same CPF formatting as the critique report.
                    If Not (snpWorkSemNis.EOF) Then
                        If supFMsgBox("Registros com NIS padrão gerados com sucesso!" & vbCr & vbCr & " Deseja visualizar o relatório?", vbYesNo) = vbYes Then

                            Dim parAgrupa As String
                            Dim parTexto As String

                            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            parAgrupa = ""
                            parTexto = ""

                            glbNovoParametrosRelatorio.Carrega(179)
                            glbNovoParametrosRelatorio.inImprimeAcentuacao = True

                            supInicializaRelatorio(0, "<@" & glbNomeEmpresa & "@><@Registros gerados com o NIS Padrão para a Qualificação Cadastral@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@CPF            NIS         Nome                                                                                            Nasc.    @>", Nothing)

                            parTexto = ""

                            Do While Not snpWorkSemNis.EOF

                                If glbRelatorioCancelado Then Exit Do

                                locLinha.Value = ""

                                If Val(snpWorkSemNis("nrCPF").Value) < 1 Then
                                    parAgrupa = Format6(0, "000,000,000") & "-" & Format6(0, "00")

                                ElseIf Len6(CStr(snpWorkSemNis("nrCPF").Value)) < 10 Then
                                    parAgrupa = Format6(Mid(CStr(snpWorkSemNis("nrCPF").Value), 1, 7), "000,000,000") & "-" & Format6(Mid(CStr(snpWorkSemNis("nrCPF").Value), 8, 2), "00")

                                ElseIf Len6(CStr(snpWorkSemNis("nrCPF").Value)) < 11 Then
                                    parAgrupa = Format6(Mid(CStr(snpWorkSemNis("nrCPF").Value), 1, 8), "000,000,000") & "-" & Format6(Mid(CStr(snpWorkSemNis("nrCPF").Value), 9, 2), "00")

                                Else
                                    parAgrupa = Format6(Mid(CStr(snpWorkSemNis("nrCPF").Value), 1, 9), "000,000,000") & "-" & Format6(Mid(CStr(snpWorkSemNis("nrCPF").Value), 10, 2), "00")

                                End If

                                If parTexto <> parAgrupa Then
                                    supMontaLinha(locLinha, parAgrupa, 14, "D", 1)
                                    parTexto = parAgrupa

                                Else
                                    supMontaLinha(locLinha, "", 14, "D", 1)
                                End If

                                supMontaLinha(locLinha, Format6(Format6(snpWorkSemNis("NrPis").Value, "00000000000"), "@@@@@@@@@@@"), 11, "E", 16)
                                supMontaLinha(locLinha, CStr(snpWorkSemNis("nmPessoa").Value), 60, "E", 28)
                                supMontaLinha(locLinha, Format6(snpWorkSemNis("DtNascimento").Value, "dd/mm/yy"), 8, "E", 124)
                                supImprimeLinha(locLinha.Value, "")

                                snpWorkSemNis.MoveNext()
                            Loop
                            supFinalizaRelatorio(Nothing)
                            snpWorkSemNis.Close()

                        End If
                    End If
                End If
            End If


            rsWorkFuncionario.Close()

            If Not IsNothing(snpWorkSemNis) Then
                snpWorkSemNis.Close()
            End If

            ' supLimpaForm runs before the drop; DivergenteTabela is a local variable, so it still
            ' holds the table name afterwards.
            Call supLimpaForm(Me)


            'Exclui Tab
            ExcluiTabelaWork(DivergenteTabela)


            Exit Sub

        Else

            ' Fornecedores lançados como pessoa
            conexaoUnicaEE = TraduzBancoDadosINI(glbCdEmpresa, "")

            Call InstanciaProgressoCria("Processando", 1, False, "Qualificação Cadastral", "Selecionando...", " ", " ", False)
            Call InstanciaProgressoAtualiza("Processando", "Qualificação Cadastral", "Verificando...", " ", 0)


            Call InstanciaProgressoCria("Processando", 1, True, "Qualificação Cadastral", "Gerando...", " ", " ", False)

            locNumeroArquivo = AbreArquivo(locnmArquivo)

            ' Monta o select para os pessoas fornecedores                       '
            SelecionaEEFornecedor = "SELECT DISTINCT" & vbCrLf
            ' Selects entities with inscription type 2 that are not rural producers and have a
            ' payment between dtPagamentoEEDe and dtPagamentoEEAte, with the dates sent as
            ' yyyy-MM-dd strings. The state inscription fills the NIS field and the entity name
            ' fills the name field. DISTINCT keeps an entity paid several times in the range to a
            ' single row.
            SelecionaEEFornecedor = SelecionaEEFornecedor & " EE.NrInscricao         AS NrCPF," & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & " EE.NrInscricaoEstadual AS NrContribuinteIndividual," & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & " EE.NmEntidade          AS NmEntidade," & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & " EE.dtNascimento        AS dtNascimento" & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & String.Format("FROM {0}.dbo.ENTIDADEEXTERNA EE", conexaoUnicaEE) & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & String.Format("INNER JOIN {0}.dbo.ENTIDADEEXTERNAPAGAMENTO EEP", conexaoUnicaEE) & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & "ON EEP.cdEntidade = EE.CdEntidade" & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & "WHERE tpInscricao = 2" & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & "AND inProdutorRural = 0" & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & String.Format("AND dtPagamento BETWEEN '{0}' AND '{1}'", Format6(glfclsSelecionaPessoa.dtPagamentoEEDe, "yyyy-MM-dd"), Format6(glfclsSelecionaPessoa.dtPagamentoEEAte, "yyyy-MM-dd")) & vbCrLf
            SelecionaEEFornecedor = SelecionaEEFornecedor & "ORDER BY NmEntidade"

            Call supCreateRecordset(SelecionaEEFornecedor, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rsWorkFuncionario)

            Do While Not rsWorkFuncionario.EOF

                DoEvents6()

                If glbRelatorioCancelado Then
                    If supFMsgBox("Confirma o cancelamento?", 36) = vbYes Then
                        GoTo Trata_Erro
                    End If
                End If

                parLinha = ""
                ' Same layout as the selection path, with the entity's inscription in the CPF
                ' field.
                parLinha = parLinha & Format6(rsWorkFuncionario("NrCPF").Value, "00000000000")
                parLinha = parLinha & glfSeparador

                ' Same default-NIS substitution as the selection path, applied to the state
                ' inscription value.
                If (glfclsSelecionaPessoa.GeraNisPadrao = 1) And (rsWorkFuncionario("NrContribuinteIndividual").Value = 0 Or rsWorkFuncionario("NrContribuinteIndividual").Value = 99999999999) Then
                    parLinha = parLinha & Format6("13333333332")
                Else
                    parLinha = parLinha & Format6(rsWorkFuncionario("NrContribuinteIndividual").Value, "00000000000")
                End If

                parLinha = parLinha & glfSeparador
                parLinha = parLinha & MontaNome(CStr(rsWorkFuncionario("NmEntidade").Value))
                parLinha = parLinha & glfSeparador
                parLinha = parLinha & Format6(rsWorkFuncionario("dtNascimento").Value, "ddmmyyyy")

                'Grava todos os dados - Fornecedor
                FilePrintLine6(1, parLinha)

                rsWorkFuncionario.MoveNext()

            Loop

            FileClose6(locNumeroArquivo)


            InstanciaProgressoDestroi()


            If FileLen(txtNmArquivo.Text) = 0 Then
                supSMsgBox("Não há dados a serem gerados para a seleção atual", 48)
            Else

                If supFMsgBox("Arquivo " & txtNmArquivo.Text & " gerado com sucesso!" & vbCr &
                vbCr & " Você deseja visualizar o arquivo?", vbYesNo) = vbYes Then
                    Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    glbRetorno = CStr(ChamaAplicativoAssociado(Me, txtNmArquivo.Text, 0, False))
                    If glbRetorno <> "0" Then
                        supVisualizacaoRelatorio(True, txtNmArquivo.Text)
                    End If
                End If

            End If

            rsWorkFuncionario.Close()


            If Not IsNothing(snpWorkSemNis) Then
                snpWorkSemNis.Close()
            End If

            Call supLimpaForm(Me)

            Exit Sub

        End If

' Reached only by GoTo after a confirmed cancellation in either loop. On Error Resume Next lets
' every cleanup step run even if the recordset or file is already closed; the partial output at
' the full path in locnmArquivo is deleted.
Trata_Erro:

        ' Dando Opcao para Cancelar a Geracao                '
        InstanciaProgressoDestroi()

        On Error Resume Next ' O Resume Next serve para controlar possíveis erros                '

        rsWorkFuncionario.Close()
        FileClose6(locNumeroArquivo)
        Kill(locnmArquivo)
        Call supLimpaForm(Me)

    End Sub
    ''' <summary>
    ''' Builds the full output path from locnmdir and locnmArquivo, adds .txt when missing, checks
    ''' that the folder exists, deletes any existing file and opens it for output. Example: folder
    ''' C:\Out and name QC_1 give C:\Out\QC_1.txt, which is split back into C:\Out\ and QC_1.txt.
    ''' Returns the file number, or -1 for an invalid folder or a failed open. Afterwards
    ''' txtNmArquivo and locnmArquivo both hold the full path.
    ''' </summary>
    Private Function AbreArquivo(ByVal PArquivo) As Short

        Dim Arquivo As Short
        Dim TamNomeArq As Short

        AbreArquivo = -1

        On Error Resume Next


        ' The free file number is reserved first but only opened at the end, once the path has
        ' been checked.
        Arquivo = CShort(FreeFile6(0))

        If locnmdir = "" Then
            locnmdir = CStr(VB6VariantMethods.CurDir6(""))
        End If

        If Strings.Right(locnmdir, 1) = "\" Then
            txtNmArquivo.Text = locnmdir & Trim(locnmArquivo)
        Else
            txtNmArquivo.Text = locnmdir & "\" & Trim(locnmArquivo)
        End If

        ' The .txt test looks at the whole path in the text box, but the extension is appended to
        ' the name, which is then recombined with the folder below.
        If InStr(1, txtNmArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            locnmArquivo = locnmArquivo & ".txt"
        End If


        If Strings.Right(locnmdir, 1) = "\" Then
            txtNmArquivo.Text = locnmdir & Trim(locnmArquivo)
        Else
            txtNmArquivo.Text = locnmdir & "\" & Trim(locnmArquivo)
        End If

        ' These are placeholders for the split; if the path has no backslash they stay a single
        ' space.
        locnmdir = " "
        locnmArquivo = " "

        ' Scanning from the end, InStr starting at TamNomeArq finds the first backslash at or
        ' after that position, so the first hit is the last backslash. The folder keeps its
        ' trailing backslash and the name is everything after it.
        For TamNomeArq = Len6(txtNmArquivo.Text) To 1 Step -1
            If InStr(TamNomeArq, txtNmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                locnmdir = Mid(txtNmArquivo.Text, 1, InStr(TamNomeArq, txtNmArquivo.Text, "\", CompareMethod.Text))
                locnmArquivo = Mid(txtNmArquivo.Text, Len6(locnmdir) + 1, Len6(txtNmArquivo.Text))
                Exit For
            End If
        Next


        ' Verifica se o nome do arquivo está ok                              '
        If Dir6(Trim(locnmdir), FileAttribute.Directory) = "" Then
            supSMsgBox("O caminho informado é inválido.", 48)
            Return -1
        End If

        ' From here locnmArquivo holds the full path, which Kill and FileOpen6 use and which
        ' Trata_Erro in Gera deletes on cancel.
        locnmArquivo = txtNmArquivo.Text

        If Dir6(locnmArquivo, FileAttribute.Normal) <> "" Then
            Kill(locnmArquivo)
        End If

        ' Abre o arquivo
        FileOpen6(Arquivo, locnmArquivo, OpenMode.Output)

        ' Because of On Error Resume Next, an error raised by the open is still in Err here; the
        ' function then leaves with the -1 set at the start.
        If Err.Number <> 0 Then
            supSMsgBox("Erro na criação do arquivo " & locnmArquivo & ".", 48)
            Exit Function
        End If

        AbreArquivo = Arquivo

    End Function

    ''' <summary>
    ''' Opens the file dialog prefilled with the default name (inscription and today's date) and the
    ''' last folder used. It then splits the chosen path into locnmdir and locnmArquivo with the
    ''' same backward scan as AbreArquivo. CancelError makes a cancelled dialog raise an error,
    ''' which On Error Resume Next leaves in Err, so the text box stays empty.
    ''' </summary>
    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        DoEvents6()

        ' Apresenta o Filebox.
        On Error Resume Next

        ' Seta as propriedades do filebox e mostra tela de selecao
        locnmArquivo = "TORRAVO_GP_Qualificacao_Cadastral_" & nrInscricao & "_" & Format6(Today, "ddmmyyyy")
        txtNmArquivo.Text = ""
        cmdAchaArquivo.Filter = "*.txt|" & locnmArquivo & "|Todos Arquivos (*.*)|*.*"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ".txt"
        ' InitDir reuses the last folder, or the application path when locnmdir is empty.
        cmdAchaArquivo.InitDir = If(locnmdir <> "", locnmdir, App6.Path)
        cmdAchaArquivo.FileName = locnmArquivo
        cmdAchaArquivo.DialogTitle = "Arquivo para Qualificação Cadastral"
        cmdAchaArquivo.Action = 2

        ' Trata os diretorios de origem e nome de arquivo. Como é           '
        ' retornado tudo junto no FileName, não têm como saber quanto e    '
        ' onde é o caracter separador desses valores.                      '
        If Err.Number = 0 Then
            txtNmArquivo.Text = cmdAchaArquivo.FileName
            locnmdir = " "
            locnmArquivo = " "

            For TamNomeArq As Short = Len6(txtNmArquivo.Text) To 1 Step -1
                If InStr(TamNomeArq, txtNmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    locnmdir = Mid(txtNmArquivo.Text, 1, InStr(TamNomeArq, txtNmArquivo.Text, "\", CompareMethod.Text))
                    locnmArquivo = Mid(txtNmArquivo.Text, Len6(locnmdir) + 1, Len6(txtNmArquivo.Text))
                    Exit For
                End If
            Next

            ' An empty name arises when the chosen path ends with a backslash; the whole text is
            ' then used as the name.
            If locnmArquivo = "" Then
                locnmArquivo = txtNmArquivo.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the form to its initial state: the default name and application folder are restored,
    ''' Gera is hidden and both selection buttons are shown. locVerifica is set so that the Leave
    ''' event caused by moving focus to the button bar does not validate the now empty file box.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            txtNmArquivo.Text = ""
            'Arquivo TORRAVO_GP_Qualificacao_Cadastral_nrinscricao_dia mes ano
            locnmArquivo = "TORRAVO_GP_Qualificacao_Cadastral_" & nrInscricao & "_" & Format6(Today, "ddmmyyyy")
            locnmdir = App6.Path
            sbbButtonBar.Buttons.Item("Gera").Visible = False
            sbbButtonBar.Buttons.Item("Seleciona Pessoa").Visible = True
            sbbButtonBar.Buttons.Item("Seleciona").Visible = True
            locVerifica = True

            supVoltaCampo(sbbButtonBar)


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Releases the person selection object. The form is hidden first, and any error during the
    ''' release is swallowed so it does not stop the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Me.Hide()
        Try

            glfclsSelecionaPessoa = Nothing

        Catch ex As Exception
            ' sem tatamento - precisa sair independente do erro.
        End Try

    End Sub

    ''' <summary>
    ''' On entering the box with a stored name, .txt is added to the name and folder plus name are
    ''' combined. A blank name leaves everything unchanged, and an empty folder falls back to the
    ''' application path.
    ''' </summary>
    Private Sub txtNMArquivo_Enter() Handles txtNmArquivo.Enter

        Try
            If locVerifica = True Then
                locVerifica = False
            End If
            If Trim(locnmArquivo) = "" Then
                Exit Sub
            End If
            If InStr(1, locnmArquivo, ".txt", CompareMethod.Text) <= 0 Then
                locnmArquivo = locnmArquivo & ".txt"
            End If
            If locnmdir = "" Then
                locnmdir = App6.Path
            End If
            If Strings.Right(locnmdir, 1) = "\" Then
                locnmArquivo = locnmdir & Trim(locnmArquivo)
            Else
                txtNmArquivo.Text = locnmdir & "\" & Trim(locnmArquivo)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Filters keystrokes in the file box by ASCII code. Digits (48-57), colon (58), A-Z (65-90),
    ''' backslash (92), underscore (95) and a-z (97-122) pass, as do the codes matched by vbKeyTab,
    ''' vbKeyDelete and vbKeyBack. Any other key is discarded by setting KeyAscii to 0, so spaces
    ''' and most punctuation cannot be typed.
    ''' </summary>
    Private Sub txtNmArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNmArquivo.KeyPress

        Try

            Select Case KeyAscii

                Case vbKeyTab
                    Exit Sub

                Case vbKeyDelete
                    Exit Sub

                Case 48 To 57, vbKeyBack
                    Exit Sub

                Case 58
                    Exit Sub

                Case 65 To 90, 92, 95 ' A to Z                       '
                    Exit Sub
                Case 97 To 122 ' A - z                      '
                    Exit Sub

                Case Else

                    KeyAscii = 0
                    Exit Sub

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed path when leaving the box, unless locVerifica was set by Limpa; in that
    ''' case the flag is cleared and focus moves to the button bar. An empty or invalid entry hides
    ''' Gera. Otherwise the path is split at its last backslash, bad names are rejected and reset to
    ''' the application folder, and an existing file is either deleted after confirmation or focus
    ''' is sent back to the box.
    ''' </summary>
    Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave

        Dim parBotaoPDF As Boolean

        If locVerifica = True Then

            locVerifica = False
            supVoltaCampo(sbbButtonBar)
        Else

            If Not supCampoPreenchido(txtNmArquivo) Then
                sbbButtonBar.Buttons.Item("Gera").Visible = False
                Exit Sub
            End If

            If Not supValidaCampo(txtNmArquivo) Then
                sbbButtonBar.Buttons.Item("Gera").Visible = False
                Exit Sub
            End If

            On Error Resume Next ' O Resume Next serve para controlar possíveis erros

            ' The parts are reset to empty rather than a space, so a path without any backslash
            ' leaves locnmArquivo empty and is rejected below.
            locnmdir = ""
            locnmArquivo = ""


            For TamNomeArq As Short = Len6(txtNmArquivo.Text) To 1 Step -1
                If InStr(TamNomeArq, txtNmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    locnmdir = Mid(txtNmArquivo.Text, 1, InStr(TamNomeArq, txtNmArquivo.Text, "\", CompareMethod.Text))
                    locnmArquivo = Mid(txtNmArquivo.Text, Len6(locnmdir) + 1, Len6(txtNmArquivo.Text))
                    Exit For
                End If
            Next


            'Analisa já se o arquivo já existe
            parBotaoPDF = True
            If Strings.Left(locnmArquivo, 1) = "." Or Strings.Left(locnmArquivo, 2) = "\." Or Dir6(locnmdir, FileAttribute.Normal) = "" Or locnmArquivo = "" Then
                supSMsgBox("Nome do arquivo inválido.", 48)
                sbbButtonBar.Buttons.Item("Gera").Visible = False
                locnmdir = App6.Path
                locnmArquivo = ""
                supVoltaCampo(txtNmArquivo)
            Else
                ' Err is cleared so that only an error from this open decides whether the file
                ' exists.
                Err.Number = 0
                ' Opening for input succeeds only when the file already exists, which is how
                ' existence is detected; the handle is closed at once in either case.
                FileOpen6(1, Trim(txtNmArquivo.Text), OpenMode.Input)
                If Err.Number = 0 Then
                    FileClose6(1)
                    If supFMsgBox("Arquivo: " & locnmArquivo & " já existe. Deseja substituí-lo?", vbQuestion + vbYesNo) = vbYes Then
                        Kill(Trim(txtNmArquivo.Text))
                    Else
                        supVoltaCampo(txtNmArquivo)
                        Exit Sub
                    End If
                Else
                    FileClose6(1)
                End If
                supVoltaCampo(sbbButtonBar)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Lets supVerificaErro choose the outcome of the current error: 1 resumes the failing
    ''' statement, 2 clears the form, and any other result does nothing. DadosDivergentes calls it
    ''' when the critique query cannot be created.
    ''' </summary>
    Private Sub subTrataErro()

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me)

        End Select

    End Sub
    ''' <summary>
    ''' Turns the employee selection made in the dialog into a work table (QFS prefix with the same
    ''' suffix pattern as the other work tables) and returns its name, or "" when the SELECT INTO
    ''' fails. Any table with that name is dropped first. The query joins Funcionario, Pessoa and
    ''' Lotacao, and funSQLSelecao adds the criteria from dadosSelecaoFuncionario.
    ''' </summary>
    Private Function SelecionaFuncionarioGeraSelecao() As String

        Dim parSelecao As String
        Dim parCampos As String
        Dim parSQL As String
        Dim cdLocal As Short
        Dim parSelecaoFuncionario As String
        Dim parLimparWorkFuncionario As Boolean
        Dim parIncluiBaseExistente As Boolean


        parSelecao = ""
        parSelecaoFuncionario = ""
        parLimparWorkFuncionario = False
        parIncluiBaseExistente = False


        Dim CampoTabela As String
        'Work para guardar a seleção de empresa/pessoa (campos num, char, data)
        CampoTabela = NomeDatabaseGPWork & ".DBO.QFS" & Trim(glbNrInscricao) & Trim(Str(glbCdUsuario)) & Format6(Timer6(), "000000")
        Call ExcluiTabelaWork(CampoTabela)

        SelecionaFuncionarioGeraSelecao = ""
        ' An organogram of 0 is replaced by the main one before its lotação mask is looked up, so
        ' every later step works with a real organogram code.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        Call ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)


        ' cdLocal takes the larger of the totalization and page-break levels, so levels 2 and 3
        ' give 3; Monta_Lotacao is skipped when both are 0.
        cdLocal = dadosSelecaoFuncionario.nrNivelTotalizacao
        If dadosSelecaoFuncionario.nrNivelSaltoPagina > cdLocal Then
            cdLocal = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If
        If cdLocal > 0 Then
            Call Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, cdLocal)
        End If

        parSelecaoFuncionario = "Funcionario"
        parSelecaoFuncionario = "Work" & Format6(Timer6(), "000000")

        ' The same Work-plus-timer name is passed to subTabWorkFuncionarioCriacao,
        ' GERATMPSELECAOMATRICULAQUEBRA, funSQLSelecao and subTabWorkFuncionarioSubstituicao, so
        ' all of them refer to one work table.
        Call subTabWorkFuncionarioCriacao(parSelecaoFuncionario, dadosSelecaoFuncionario, parLimparWorkFuncionario, parIncluiBaseExistente, False)

        parSelecao = "Select Pessoa.cdPessoa as Pessoa,"
        parSelecao = parSelecao & "Funcionario.*, Funcionario.cdCargo as cargo, "
        parSelecao = parSelecao & " Lotacao.cdOrganograma, "
        parSelecao = parSelecao & " Lotacao.CdLotacao "

        parSelecao = parSelecao & " FROM Funcionario, Pessoa , Lotacao "

        ' Organogram codes above 100 link lotação through TMPSELECAOMATRICULAQUEBRA, filled by
        ' GERATMPSELECAOMATRICULAQUEBRA and matched on matrícula, contract, user and user number.
        ' Codes of 100 or less link through Funcionario.cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            parSelecao = parSelecao & ",TMPSELECAOMATRICULAQUEBRA"
        End If

        parSelecao = parSelecao & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        parSelecao = parSelecao & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            parSelecao = parSelecao & " AND Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
        Else
            parSelecao = parSelecao & " AND Funcionario.cdLocal = Lotacao.cdLocal"
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            GERATMPSELECAOMATRICULAQUEBRA(parSelecaoFuncionario, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If
        parSelecao = parSelecao & funSQLSelecao(parSelecaoFuncionario, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            parSelecao = parSelecao & " and cdMatriculaTMP = cdMatricula"
            parSelecao = parSelecao & " and sqContratoTMP = sqContrato"

            parSelecao = parSelecao & " and cdUsuario =" & glbCdUsuario
            parSelecao = parSelecao & " and nrUsuario =" & glbNrUsuario
        End If
        parSelecao = subTabWorkFuncionarioSubstituicao(parSelecaoFuncionario, parSelecao)


        ' SELECT INTO creates the table from the wrapped query, so its columns are whatever the
        ' selection returns. They must include cdMatricula and sqContrato, which
        ' DadosDivergentes_Seleciona_Funcionario joins on; the statement runs on the company
        ' connection.
        parSQL = "Select * into " & CampoTabela
        parSQL = parSQL & " FROM ( " & parSelecao & " ) as query"

        If Not supExecutaSQL(parSQL, 0, glbDatabaseEmpresaODBC) Then
            Return ""
        End If

        Return CampoTabela

    End Function


    ''' <summary>
    ''' Builds a SELECT that combines employee and person columns with constant columns produced by
    ''' zzzGeraCodigoFake, and opens it into the form field snpWork through supCreateRecordset. It
    ''' then drops the QCU work table name it composed.
    ''' </summary>
    Private Sub zzzGeraAquivoRetornoParaTeste(parTabelaFiltro As String)
        Dim parWhere As String
        Dim FSelect As String
        Dim parSigla As String
        Dim snpGeraRelatorio As DAORecordset
        Dim nmarquivo As String
        Dim nmTabela As String
        Dim nmTabela2 As String
        Dim nmTabela3 As String
        Dim FcdLocalAnterior As String
        Dim parTexto As String
        Dim parSqlExcecao As String


        ' ==================================================================================================================================================================
        ' Gera o Arquivo de Retorno para testar se no gerar NIS ele gera corretamente
        ' ==================================================================================================================================================================
        Dim CampoTabela As String
        'Work para guardar a seleção de empresa/pessoa (campos num, char, data)
        CampoTabela = NomeDatabaseGPWork & ".DBO.QCU" & Trim(glbNrInscricao) & Trim(Str(glbCdUsuario)) & Format6(Timer6(), "000000")

        Dim parSelect As String

        parSelect = "SELECT F.cdMatricula, F.nrCpf, F.TipoCadastroNIS"
        parSelect = parSelect & ",P.nmPessoa, P.Nmmae, P.nrpis, P.DtNascimento, P.Gerounis,"

        parSelect = parSelect & " F.cdLocalRefEmpresaEE = '" & zzzGeraCodigoFake(True, 1) & "'"
        parSelect = parSelect & ", Prefixo = ''"
        parSelect = parSelect & ", sqContrato = '" & zzzGeraCodigoFake(True, 3) & "'"
        parSelect = parSelect & ", cdOcorrenciaRET = '00'"
        parSelect = parSelect & ", cdTipoOcorrencia = 1"
        parSelect = parSelect & ", tpRegimeTrab = '" & zzzGeraCodigoFake(True, 5) & "'"
        parSelect = parSelect & ", tpRegimePrev = '" & zzzGeraCodigoFake(True, 5) & "'"
        parSelect = parSelect & ", Paisorigem = ''"
        parSelect = parSelect & ", rsCorTracoRaca = '" & zzzGeraCodigoFake(True, 5) & "'"
        parSelect = parSelect & ", rsGrauInstrucao = '" & zzzGeraCodigoFake(True, 5) & "'"
        parSelect = parSelect & ", noCarteiraTrabalho = ''"
        parSelect = parSelect & ", noSerieCartTrab = ''"
        parSelect = parSelect & ", UfCartTrab = ''"
        parSelect = parSelect & ", DtExpedCartTrab = null"
        parSelect = parSelect & ", Reservista = ''"
        parSelect = parSelect & ", NrTituloEleit = ''"
        parSelect = parSelect & ", nrCtps = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", inAposentado = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", nrRegProfissional = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", UfRegProf = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", ProfRespTecnica = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", cdClassificacaoCBO = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", cdCodOcupT2 = '" & zzzGeraCodigoFake(True, 6) & "'"
        parSelect = parSelect & ", inDeficienciaFisica = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", Percenperic = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", inFerias13 = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", inDissidioColetivo = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", inMunicipioFGTS = '' "
        parSelect = parSelect & ", cdMunicipio = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", inGrauExposicao = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", inFiliacaoSindical = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", nrCNPJSindicato = '" & zzzGeraCodigoFake(False, 0) & "'"
        ' Nested call: the inner call returns "0", which becomes the Short 0 for the outer call,
        ' and that returns "0" as well because its first argument is False.
        parSelect = parSelect & ", cdCategoriaSindical2  = " & zzzGeraCodigoFake(False, zzzGeraCodigoFake(False, 0))
        parSelect = parSelect & ", cdTipoJornada_eSocial = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", inTempoParcial = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", inRemuneracao80 = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", cdAposentadoria = '" & zzzGeraCodigoFake(True, 6) & "'"
        parSelect = parSelect & ", cdModalidadeAdmissao = '" & zzzGeraCodigoFake(True, 6) & "'"
        parSelect = parSelect & ", InTrabTemporario = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", inContinuaPrestandoServico = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", cdCategoriaTrabalhadorVinculo = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", cdVinculoMatricula = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", nrCnpjCei = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", nrInscricaoResp_sqContrato = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", nrInscricaoResp_cdResponsavelUnico = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", nrInscricaoResp_cdNomeResponsavelUnico = '" & zzzGeraCodigoFake(False, 0) & "'"

        parSelect = parSelect & ", CodigoSefip = '" & zzzGeraCodigoFake(True, 6) & "'"

        parSelect = parSelect & ", inContinuaFGTS = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", inContinuaINSS = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", inContinuaPIS = " & zzzGeraCodigoFake(False, 0)

        parSelect = parSelect & ", dtPrevChegadaPais = Null"
        parSelect = parSelect & ", dtPrevRegistro = Null"

        parSelect = parSelect & ", inRescisao = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", CdMotivoDeslig = " & zzzGeraCodigoFake(True, 12)

        parSelect = parSelect & ", cdLocalLotacao = " & zzzGeraCodigoFake(True, 12)
        parSelect = parSelect & ", nrInscricaoLotacao = '" & zzzGeraCodigoFake(True, 333) & "'"
        parSelect = parSelect & ", cdOrganogramaLotacao = " & zzzGeraCodigoFake(True, 14)

        parSelect = parSelect & ", inRemuneracao = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", cdUnidadePagRMI = " & zzzGeraCodigoFake(False, 0)
        parSelect = parSelect & ", cdUnidadePagNumero = '" & zzzGeraCodigoFake(False, 0) & "'"
        parSelect = parSelect & ", cdBanco24 = '" & zzzGeraCodigoFake(True, 6) & "'"
        parSelect = parSelect & ", Agencia = '" & zzzGeraCodigoFake(True, 6) & "'"
        parSelect = parSelect & ", ContaCorrente = '" & zzzGeraCodigoFake(True, 6) & "'"
        parSelect = parSelect & ", cdTipoPagamento = " & zzzGeraCodigoFake(True, 3)
        parSelect = parSelect & ", cdCategoriaTrabalhadorPagam = " & zzzGeraCodigoFake(True, 3)

        parSelect = parSelect & ", dispensado_CodLimite = " & zzzGeraCodigoFake(True, 3)
        parSelect = parSelect & ", dispensado_DataInicioDispensa = Null"
        parSelect = parSelect & ", dispensado_DataFimDispensa = Null"

        parSelect = parSelect & ", cessionario_CnpjResponsavelPagamento = '" & zzzGeraCodigoFake(True, 3) & "'"
        parSelect = parSelect & ", cessionario_CodigoPaisPagamento = '" & zzzGeraCodigoFake(True, 3) & "'"
        parSelect = parSelect & ", cessionario_CodigoTipoPessoa = '" & zzzGeraCodigoFake(True, 3) & "'"

        parSelect = parSelect & ", cedido_CodigoCategoriaTrabOrigem = '" & zzzGeraCodigoFake(True, 3) & "'"
        parSelect = parSelect & ", cedido_CodigoVinculoEmpregaticioOrigem = '" & zzzGeraCodigoFake(True, 3) & "'"

        Call supCreateRecordset(parSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpWork)


        Call ExcluiTabelaWork(CampoTabela)
    End Sub
    ''' <summary>
    ''' Returns parCod as text when parColuna is True and "0" otherwise; for example, (True, 5)
    ''' gives "5" and (False, 12) gives "0".
    ''' </summary>
    Private Function zzzGeraCodigoFake(parColuna As Boolean, parCod As Short) As String

        If parColuna = True Then
            Return CStr(parCod)
        Else
            Return "0"
        End If

    End Function


End Class
