' Prints one of three declaration forms for each selected employee and lists that employee's
' dependents; the optTipoTermo options choose the form and sbbButtonBar_Imprime dispatches the
' print. The employee filter is held in dadosSelecaoFuncionario, which the selection screen opened
' by cmdSeleciona_Click receives and which every print routine reads. Two of the forms also print
' a free text, loaded into glfDsTexto when mskcdTexto or mskcdTexto2 loses focus. Each print
' routine opens an employee recordset and a dependent recordset and walks them in step, writing
' fixed-width lines through the sup* report helpers. A print can create a Work table and a TMP
' table; ImprimeTermoFimRelatorio drops them, and Form_Unload drops the TMP table again.
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.VBRUN

''' <summary>
''' Controller for the declaration form. The form passes itself to the constructor, and each public
''' handler is named after the control and event it serves.
''' </summary>
Public Class clrTermoResponsabilidade
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria shared by the selection screen and the three print routines: organogram,
    ''' reference date dtAte, sort order, dismissed-employee flags and the filters that
    ''' funSQLSelecao turns into SQL. Form_Load sets dtAte to glbDtRef. Each print routine stores
    ''' the main organogram in cdOrganograma while it is still 0.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Inscription number from the Empresa row read in Form_Load. Only the IR declaration prints
    ''' it, as the first eight of fourteen zero-padded digits.
    ''' </summary>
    Dim glfEmpresaNrInscricao As String
    ''' <summary>
    ''' Body text of the chosen Texto record. Either mskcdTexto_Leave or mskcdTexto2_Leave sets it,
    ''' and both clear it when the code typed is 0. Because both fields write here, the text printed
    ''' is the one validated last.
    ''' </summary>
    Dim glfDsTexto As String
    ''' <summary>
    ''' Name of the TMP table that holds the dependent persons during a print. Each print sets it
    ''' anew, and ExcluiTabelaTemp drops the table named here.
    ''' </summary>
    Dim glfNomeTabela As String = ""

    ''' <summary>
    ''' When 1, employees with no matching dependent row still get a page with an empty beneficiary
    ''' list. When 0, those employees are skipped, and a print that finds no dependent rows at all
    ''' stops with a message.
    ''' </summary>
    Public WithEvents chkSemDependente As ISUCheckBox
    ''' <summary>
    ''' When 0, each employee's dependents pass through the list built by
    ''' ImpDepSemDataLimiteVencida, so only those still within their age limit are printed. When 1,
    ''' every matching dependent is printed; InicializaObjetos sets it to 1.
    ''' </summary>
    Public WithEvents chkDepDataLimite As ISUCheckBox
    Public WithEvents mskcdTexto2 As ISUMask
    ''' <summary>
    ''' Button bar. Its Imprime, Limpa and OutrosEventos handlers print, reset the form and open the
    ''' selection screen.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdTexto As ISUMask
    ''' <summary>
    ''' The three options choose the declaration. Option 0 prints ImprimeTermoSalarioFamilia with
    ''' the text from mskcdTexto, option 1 prints ImprimeTermoFamiliaIR with no free text, and
    ''' option 2 prints ImprimeTermoAbonoFamilia with the text from mskcdTexto2.
    ''' </summary>
    Public WithEvents optTipoTermo0 As ISUOptionButton
    Public WithEvents optTipoTermo1 As ISUOptionButton
    Public WithEvents optTipoTermo2 As ISUOptionButton

    ''' <summary>
    ''' Passes the form to the SUControlador base constructor; no other setup happens here.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Prints the option-2 declaration, one page per employee. Each page shows the EMPRESA, NOME DO
    ''' SEGURADO, MATRÍCULA/CONTRATO and CTPS lines, the dependents linked to a fixed verba code,
    ''' then glfDsTexto, a place-and-date line and a signature line. The two-recordset walk is the
    ''' same as in ImprimeTermoSalarioFamilia. This routine differs in its verba code, its report
    ''' number and a dependent name field of 37 characters instead of 40.
    ''' </summary>
    Private Sub ImprimeTermoAbonoFamilia()

        Dim rsFuncionario As DAORecordset
        Dim rsDependente As DAORecordset
        Dim rsAux2 As DAORecordset
        Dim rsNomeEmpresa As DAORecordset

        Dim dsAux As String = ""
        Dim nrCont As Short = 0
        Dim nrCont2 As Short

        Dim nrContR As Short
        Dim nrNivel As Short
        Dim nrPos As Short
        Dim dsDependenteSemDataLimiteVencida As String = ""
        Try

            ' A cdOrganograma of 0 means no organogram was chosen on the selection screen. The
            ' main one from BuscaOrganogramaPrincipal is then written back into the shared
            ' selection, so later prints reuse it.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            ' The deeper of the totalization and page-break levels decides how much of cdLotacao
            ' forms the first sort key. For example, levels 2 and 3 give nrNivel 3.
            nrNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
                          dadosSelecaoFuncionario.nrNivelTotalizacao,
                          dadosSelecaoFuncionario.nrNivelSaltoPagina)

            nrPos = 0
            ' nrPos is the length of the lotacao code that Monta_Lotacao builds for nrNivel. ORDER
            ' BY left$(cdLotacao, nrPos) therefore groups employees by their branch of the
            ' organogram at that level. With nrNivel 0, no such prefix is added to the sort.
            If nrNivel > 0 Then
                nrPos = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, nrNivel))
            End If

            Dim nrMatricula As Integer
            Dim nrSequencia As Short
            Dim cdPessoaFunc As Integer
            Dim strSQL As String
            Dim tabWork As String = "Funcionario"

            ' The live Funcionario table is used only when dtAte falls in the same month and year
            ' as glbDtRef and neither the cedencia nor the funcao filter is on. Otherwise a Work
            ' table is built by subTabWorkFuncionarioCriacao, and every query below is rewritten
            ' by subTabWorkFuncionarioSubstituicao to read from it. Only mm/yyyy is compared, so
            ' any day of the current month counts as current.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                ' The Work table name comes from Timer6 padded to six digits. A Timer6 value of
                ' 3725.4, for example, gives Work003725.
                tabWork = "Work" & Format6(Timer6(), "000000", 0, 0)

                subTabWorkFuncionarioCriacao(tabWork, dadosSelecaoFuncionario, False, False, False)

            End If

            strSQL = "SELECT Pessoa.CdPessoa, Pessoa.nmPessoa nmFuncionario, "
            strSQL = strSQL & " Pessoa.nrCarteiraProf, Pessoa.nrSerieCarteiraProf, Pessoa.sgEstadoCarteira, "
            strSQL = strSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, "
            strSQL = strSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.cdFilial "
            strSQL = strSQL & " FROM Funcionario, Pessoa, Lotacao "
            strSQL = strSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            strSQL = strSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"

            ' Unless dismissals of the month are wanted, an employee is kept only with no
            ' rescission date or with one after the cut-off. The cut-off is one day before the
            ' same day of the month after dtAte, written as a #mm/dd/yyyy# literal. For a dtAte on
            ' the 1st of a month, this is the last day of that month.
            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                strSQL = strSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
            End If

            ' Only lotacoes of the chosen organogram are joined, so an employee appears once for
            ' that organogram's structure.
            strSQL = strSQL & String.Format(" AND   Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)

            ' funSQLSelecao appends the remaining filters from the selection. The dependent query
            ' below appends the same filters, so both recordsets cover the same employees.
            strSQL = strSQL & funSQLSelecao(tabWork, dadosSelecaoFuncionario)

            strSQL = strSQL & " ORDER BY "
            If nrNivel > 0 Then strSQL = strSQL & " left$(Lotacao.cdLotacao, " & nrPos & "), "
            ' Order "A" sorts by person name, then registration and contract. Any other value
            ' sorts by registration and contract. Either way the sort follows the optional lotacao
            ' prefix.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                strSQL = strSQL & " Pessoa.nmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                strSQL = strSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            End If

            ' The query is written against Funcionario and rewritten only when a Work table was
            ' created, so the same text serves both cases.
            If tabWork <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(tabWork, strSQL)
            End If

            If Not supCreateRecordset(strSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TABELA_DADOS, _
                                  glbPlataforma, rsFuncionario) Then
                Exit Sub
            End If

            ' With no employees to print, ImprimeTermoFimRelatorio still runs, so a Work table
            ' created above is dropped and focus returns to the form.
            If rsFuncionario.EOF Then
                supSMsgBox("Não existem funcionários para impressão.", vbExclamation)
                ImprimeTermoFimRelatorio(tabWork)
                Exit Sub
            End If

            ' Each print takes a fresh TMP name from Timer6, overwriting the name from any earlier
            ' print. ExcluiTabelaTemp drops whichever table is named here when it runs.
            glfNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            ' Copies only the Pessoa rows flagged InDependente = -1. The dependent query below
            ' then joins names and birth dates against these persons alone.
            strSQL = String.Format("SELECT * INTO {0}
                    FROM Pessoa
                    WHERE InDependente = -1", glfNomeTabela)

            If Not supCreateRecordset(strSQL, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TABELA_COMANDO, _
            glbPlataforma) Then      'Erro
                Exit Sub
            End If

            ' Adds a clustered primary key on cdPessoa to the TMP copy. The result of this call is
            ' not checked, so the print goes on whether or not the key was created.
            strSQL = String.Format("ALTER TABLE {0} WITH NOCHECK ADD
                    CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED
                    (cdPessoa) ON [PRIMARY]", glfNomeTabela, glfNomeTabela)
            If Not supCreateRecordset(strSQL, 640, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TABELA_COMANDO, _
            glbPlataforma) Then      'Erro
            End If

            ' Each dependent row carries the employee keys cdPessoa, cdMatricula and sqContrato,
            ' which the employee loop uses to match it. Name and birth date come from the TMP copy
            ' of the dependent person. DISTINCT collapses duplicate rows produced by the joins.
            strSQL = String.Format(" SELECT distinct Dependente.CdPessoa, Dependente.cdDependente, {0}.nmFuncionario, {1}.DtNascimento, ", glfNomeTabela, glfNomeTabela)
            strSQL = strSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.CdMatricula, Funcionario.SqContrato "
            strSQL = strSQL & String.Format(" FROM Funcionario, Lotacao, Dependente, DependenteVerba, {0}", glfNomeTabela)
            strSQL = strSQL & " WHERE Funcionario.CdLocal = Lotacao.cdLocal"
            strSQL = strSQL & " AND   Funcionario.CdPessoa = Dependente.CdPessoa"
            strSQL = strSQL & " AND   Funcionario.cdMatricula = DependenteVerba.CdMatricula "
            strSQL = strSQL & " AND   Funcionario.sqContrato = DependenteVerba.sqContrato "
            strSQL = strSQL & " AND   Dependente.cdDependente = DependenteVerba.cdDependente"
            strSQL = strSQL & String.Format(" AND   Dependente.CdPessoaDependente = {0}.CdPessoa", glfNomeTabela)
            ' Only dependents linked through DependenteVerba to this verba code are listed. The
            ' other two declarations obtain their code from funVerbaPersonalizada.
            strSQL = strSQL & " AND   DependenteVerba.cdVerba = 1166"
            strSQL = strSQL & String.Format(" AND   Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
            strSQL = strSQL & funSQLSelecao(tabWork, dadosSelecaoFuncionario)
            ' Both sort orders begin with cdPessoa, registration and contract, which keeps one
            ' contract's dependents adjacent. The printing loop relies on this, because it stops
            ' at the first row of another employee.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                strSQL = strSQL & String.Format(" ORDER BY Dependente.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, {0}.nmFuncionario ", glfNomeTabela)
            Else
                strSQL = strSQL & " ORDER BY Dependente.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, Dependente.cdDependente "
            End If

            If tabWork <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(tabWork, strSQL)
            End If

            If Not supCreateRecordset(strSQL, 0, _
                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TABELA_DADOS, _
                  glbPlataforma, rsDependente) Then
                Exit Sub
            End If
            'Continua o jogo

            nrCont = -1

            ' With chkSemDependente at 0 and no dependent rows, no page could be printed, so the
            ' routine reports this and cleans up. With it at 1, the print continues and every
            ' employee gets an empty beneficiary list.
            If rsDependente.EOF And chkSemDependente.Value = 0 Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                ImprimeTermoFimRelatorio(tabWork)
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' A false result means the report could not be started, so the Work and TMP tables are
            ' dropped before leaving.
            If Not supInicializaRelatorio(228, "<SR>", Nothing) Then
                ImprimeTermoFimRelatorio(tabWork)
                Exit Sub
            End If

            ' Marks that no employee has been printed yet; the form-feed test inside the loop
            ' reads it.
            nrCont2 = -1

            ' The outer loop walks the employees in the order built above. Printed employees
            ' advance at the end of the body, and skipped employees advance in the Continue While
            ' further down.
            While rsFuncionario.EOF = False

                ' Cancellation is checked once per employee, so a cancel takes effect only after
                ' the current page is complete. The report is still finalized and the tables
                ' dropped after the loop.
                If glbRelatorioCancelado Then
                    Exit While
                End If

                nrMatricula = rsFuncionario("cdMatricula").Value
                nrSequencia = rsFuncionario("Sqcontrato").Value
                cdPessoaFunc = rsFuncionario("cdPessoa").Value

                ' The list of dependents within their age limit is rebuilt for each employee. When
                ' the checkbox is 1, the list keeps its initial value and the filter below is
                ' skipped.
                If chkDepDataLimite.Value = 0 Then
                    dsDependenteSemDataLimiteVencida = ImpDepSemDataLimiteVencida(
                        funVerbaPersonalizada("P", CStr(166), "V"),
                        nrMatricula, nrSequencia, cdPessoaFunc)
                End If

                ' The dependent recordset is rewound for each employee and scanned from the top
                ' for the first row with the same cdPessoa, cdMatricula and sqContrato. When
                ' chkSemDependente is 1, the rewind is guarded because an empty dependent
                ' recordset is allowed. When it is 0, the earlier check already ensured at least
                ' one row.
                If chkSemDependente.Value = 1 Then
                    If Not rsDependente.EOF Then rsDependente.MoveFirst()
                Else
                    rsDependente.MoveFirst()
                End If

                If Not rsDependente.EOF Then
                    While rsDependente.EOF = False
                        If rsDependente("cdPessoa").Value = rsFuncionario("cdPessoa").Value And rsDependente("cdMatricula").Value = rsFuncionario("cdMatricula").Value And rsDependente("Sqcontrato").Value = rsFuncionario("Sqcontrato").Value Then
                            Exit While
                        Else
                            rsDependente.MoveNext()
                        End If
                    End While
                End If

                ' A failed search leaves rsDependente at EOF. With chkSemDependente at 0, that
                ' employee is skipped before any line is printed.
                If chkSemDependente.Value = 0 And rsDependente.EOF Then rsFuncionario.MoveNext() : Continue While

                Dim strConteudoImp As String

                ' Not on a Short is bitwise. While nrCont2 is -1, Not gives 0 and no Chr(12) is
                ' sent. Once it is 0, Not gives -1, so each later printed employee starts on a new
                ' page after a form feed. Skipped employees never reach this test, so the first
                ' printed employee is the one without a form feed.
                If Not nrCont2 Then
                    strConteudoImp = CStr(Chr6(12S))
                    supImprimeLinha(strConteudoImp, "")
                End If

                nrCont2 = 0

                ' Reads the employee's branch together with its full street address, joining
                ' PosicaoLogradouro, Logradouro and Bairro on country, state, municipality, street
                ' and segment. This routine reads only NmFilial and the municipality keys from the
                ' result.
                strSQL = "SELECT Filial.*, Logradouro.nmLogradouro, "
                strSQL = strSQL & " PosicaoLogradouro.CdTipoLogradouro , PosicaoLogradouro.CdCep, "
                strSQL = strSQL & " Bairro.nmBairro "
                strSQL = strSQL & " FROM Logradouro, Filial, PosicaoLogradouro, Bairro"
                strSQL = strSQL & " WHERE Filial.cdUF = PosicaoLogradouro.cdUF"
                strSQL = strSQL & " AND   Filial.cdPais = PosicaoLogradouro.cdPais"
                strSQL = strSQL & " AND   Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio"
                strSQL = strSQL & " AND   Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro"
                strSQL = strSQL & " AND   Filial.NrSegmento = PosicaoLogradouro.nrSegmento"
                strSQL = strSQL & " AND   PosicaoLogradouro.cdMunicipio = Logradouro.cdMunicipio"
                strSQL = strSQL & " AND   PosicaoLogradouro.cdUF = Logradouro.cdUF"
                strSQL = strSQL & " AND   PosicaoLogradouro.cdPais = Logradouro.cdPais"
                strSQL = strSQL & " AND   Logradouro.cdLogradouro = PosicaoLogradouro.cdLogradouro"
                strSQL = strSQL & " AND   PosicaoLogradouro.cdMunicipio = Bairro.cdMunicipio"
                strSQL = strSQL & " AND   PosicaoLogradouro.cdUF = Bairro.cdUF"
                strSQL = strSQL & " AND   PosicaoLogradouro.cdPais = Bairro.cdPais"
                strSQL = strSQL & " AND   PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                ' The branch comes from the employee's own cdFilial, so employees of different
                ' branches get different company lines.
                strSQL &= " AND   CdFilial = " & rsFuncionario("cdFilial").Value

                If Not supCreateRecordset(strSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TABELA_DADOS, _
                    glbPlataforma, rsNomeEmpresa) Then
                    'Erro
                    Exit While
                End If

                ' When the address joins find no row, the branch is read from Filial alone. This
                ' still supplies NmFilial and the cdPais, cdUF and cdMunicipio keys used next.
                If rsNomeEmpresa.EOF Then
                    rsNomeEmpresa.Close()
                    strSQL = String.Format("SELECT *
                            FROM Filial
                            WHERE CdFilial = {0}", rsFuncionario("cdFilial").Value)
                    If Not supCreateRecordset(strSQL, 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TABELA_DADOS, _
                        glbPlataforma, rsNomeEmpresa) Then
                        'Erro
                        Exit While
                    End If
                End If

                ' The branch's municipality supplies the city name printed in the place-and-date
                ' line at the foot of the page.
                strSQL = "SELECT * "
                strSQL = strSQL & " FROM Municipio, UnidadeFederacao"
                strSQL = strSQL & " WHERE Municipio.cdPais = UnidadeFederacao.cdPais"
                strSQL = strSQL & " AND   Municipio.cdUF = UnidadeFederacao.cdUF"
                strSQL = strSQL & String.Format(" AND   Municipio.cdPais = {0}", rsNomeEmpresa("cdPais").Value)
                strSQL = strSQL & String.Format(" AND   Municipio.cdUF = {0}", rsNomeEmpresa("cdUF").Value)
                strSQL = strSQL & String.Format(" AND   Municipio.cdMunicipio = {0}", rsNomeEmpresa("cdMunicipio").Value)

                If Not supCreateRecordset(strSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TABELA_DADOS, _
                    glbPlataforma, rsAux2) Then
                    'Erro
                    Exit While
                End If

                ' Two blank lines open the page. The INSS inscription line prints only its label.
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "EMPRESA           : " & rsNomeEmpresa("NmFilial").Value
                supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "INSCRIÇÃO INSS    : "
                supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "NOME DO SEGURADO  : " & rsFuncionario("nmFuncionario").Value
                supImprimeLinha(strConteudoImp, "")
                ' The "@@@@@@-@" mask fills from the right, so the last character of the
                ' registration sits after the hyphen. 1234567 prints as 123456-7, and a
                ' five-character value such as 12345 prints as "  1234-5".
                strConteudoImp = "MATRÍCULA/CONTRATO: " & Format6(rsFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & rsFuncionario("Sqcontrato").Value
                supImprimeLinha(strConteudoImp, "")
                ' Fixed-width assembly: dsAux starts as 96 spaces, and each supMontaLinha call
                ' places a text in a field of the given width starting at the given column, with
                ' the letter argument choosing the alignment. Here the work-card number,
                ' zero-padded to eight digits, starts at column 1, the series at 33 and the state
                ' at 48.
                dsAux = Space(96)
                supMontaLinha(dsAux, "CART. PROF. (CTPS): " & Format6(rsFuncionario("NrCarteiraProf").Value, "00000000", 0, 0), 29, "E", 1)
                supMontaLinha(dsAux, "SÉRIE : " & rsFuncionario("nrseriecarteiraprof").Value, 13, "E", 33)
                supMontaLinha(dsAux, "UF : " & rsFuncionario("sgEstadoCarteira").Value, 9, "E", 48)
                supImprimeLinha(dsAux, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = Space(35) & "B E N E F I C I Á R I O S" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")

                ' The headings start at columns 21, 28 and 65, and the dependent rows below use
                ' 21, 28 and 67, so codes, names and dates line up under their headings.
                dsAux = Space(96)
                supMontaLinha(dsAux, "SEQ.", 4, "E", 21)
                supMontaLinha(dsAux, "NOME DO FILHO", 30, "E", 28)
                supMontaLinha(dsAux, "DATA NASCIMENTO", 15, "E", 65)
                supImprimeLinha(dsAux, "")

                ' An employee without a dependent row gets here only when chkSemDependente is 1,
                ' and goes straight to the footer with an empty list.
                If rsDependente.EOF Then GoTo ImprimeRodapeDependente

                nrContR = 1

                ' Prints consecutive dependent rows of the current employee and stops at the first
                ' row of a different cdPessoa, registration or contract. The EOF checks inside
                ' jump to the footer, so the loop condition never reads fields after the last row.
                While rsDependente("cdPessoa").Value = rsFuncionario("cdPessoa").Value _
                    And rsDependente("cdMatricula").Value = rsFuncionario("cdMatricula").Value _
                    And rsDependente("Sqcontrato").Value = rsFuncionario("Sqcontrato").Value

                    dsAux = Space(96)

                    ' Age-limit filter. An empty list, meaning no dependent within its limit or a
                    ' failed query, ends the list for this employee. Otherwise the code is
                    ' zero-padded to four digits and searched in the comma list. Dependent 3
                    ' becomes "0003", is found in "0001,0003," and is printed. Dependent 2 is not
                    ' found, so the cursor moves on without printing.
                    If chkDepDataLimite.Value = 0 Then
                        If rsDependente.EOF Then
                            GoTo ImprimeRodapeDependente
                        Else
                            If dsDependenteSemDataLimiteVencida = "" Then
                                GoTo ImprimeRodapeDependente
                            ElseIf CShort(InStr(1, dsDependenteSemDataLimiteVencida, Format6(rsDependente("CdDependente").Value, "0000", 0, 0))) <= 0 Then
                                rsDependente.MoveNext()
                                Continue While
                            End If
                        End If
                    End If

                    ' Code, name and birth date go into fields of 3, 37 and 10 characters. The
                    ' birth date is formatted dd/mm/yyyy.
                    supMontaLinha(dsAux, rsDependente("CdDependente").Value, 3, "D", 21)
                    supMontaLinha(dsAux, rsDependente("nmFuncionario").Value, 37, "E", 28)
                    supMontaLinha(dsAux, Format6(rsDependente("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 67)
                    supImprimeLinha(dsAux, "")
                    nrContR = nrContR + 1

                    rsDependente.MoveNext()

                    If rsDependente.EOF Then
                        GoTo ImprimeRodapeDependente
                    End If

                End While

' Blank lines are printed until at most 31 lines remain, so the free text starts at the same
' height on every page. If the dependent list already went lower, the padding loop prints nothing.
ImprimeRodapeDependente:

                Do While glbLinhasRestantes > 31
                    strConteudoImp = ""
                    supImprimeLinha(strConteudoImp, "")
                Loop

                ' glfDsTexto is passed to supWordWrapString with a width of 96. The count it
                ' returns replaces the dependent counter, which is not read afterwards.
                nrContR = supWordWrapString(glfDsTexto, 96, 0, True)

                ' Second padding step: blank lines until at most 10 lines remain, which fixes the
                ' place-and-date line and the signature line near the bottom of the page.
                Do While glbLinhasRestantes > 10

                    strConteudoImp = ""
                    supImprimeLinha(strConteudoImp, "")
                Loop

                dsAux = Space(96)
                ' The place-and-date line holds the municipality name, gaps for the day and month
                ' to be filled in by hand, and Int(Year/100), the first two digits of dtAte's
                ' year. Any year from 2000 to 2099 prints 20, and the last two digits are left to
                ' be written in.
                strConteudoImp = Trim(rsAux2("nmMunicipio").Value) & ",     de                 de  " & Int(Year(dadosSelecaoFuncionario.dtAte) / 100) : supImprimeLinha(strConteudoImp, "")

                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                ' 60 dashes form the signature line, with the employee name printed under it.
                strConteudoImp = String6(60, "-") : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = rsFuncionario("nmFuncionario").Value : supImprimeLinha(strConteudoImp, "")

                rsFuncionario.MoveNext()

            End While

            ' Also reached after a cancel or after an Exit While from a failed lookup, so those
            ' paths still finish the report and drop the Work and TMP tables.
            supFinalizaRelatorio(Nothing)

            ImprimeTermoFimRelatorio(tabWork)

        Finally
            ' nrCont becomes -1 only once the dependent query has opened, so rsDependente is
            ' closed only when it exists. The other recordsets are tested for Nothing instead.
            If nrCont Then
                rsDependente.Close()
            End If

            If rsFuncionario IsNot Nothing Then
                rsFuncionario.Close()
            End If

            If rsNomeEmpresa IsNot Nothing Then
                rsNomeEmpresa.Close()
            End If

            If rsAux2 IsNot Nothing Then
                rsAux2.Close()
            End If

            ' Runs in Finally, so the pointer is restored on early exits and exceptions as well.
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' The Leave handlers of the checkboxes and options only run the form's field validation. Any
    ''' exception goes to supTrataErro.
    ''' </summary>
    Public Sub chkDepDataLimite_Leave()
        Try

            supValidaCampo(chkDepDataLimite)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkSemDependente_Leave()
        Try

            supValidaCampo(chkSemDependente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Texto lookup. A code chosen there arrives in glbItemSelect and is copied into the
    ''' field. The global is then reset with Null6, so a later lookup does not pick up the old
    ''' choice. Focus returns to the field and a TAB is sent, moving focus on to the next control.
    ''' </summary>
    Public Sub mskcdTexto2_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then

                Me.mskcdTexto2.Text = glbItemSelect
                glbItemSelect = Null6
                supVoltaCampo(Me.mskcdTexto2)
                modRotinas.SendKeys("{TAB}", False)

            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the option-2 text code and loads its text, running DoEvents6 before the form's
    ''' validation. A blank or 0 code clears glfDsTexto and is refused. An unknown code keeps focus
    ''' on the field with a message. A found code shows NmTexto as the field description and stores
    ''' dsTexto for printing.
    ''' </summary>
    Public Sub mskcdTexto2_Leave()
        Dim rsTexto As DAORecordset
        Try

            DoEvents6()  'Para não dar erro de referência

            If Not supValidaCampo(Me.mskcdTexto2) Then

                Exit Sub

            End If

            ' The description is cleared first, so a refused code does not go on showing the name
            ' of an earlier one.
            Me.mskcdTexto2.Description = ""

            If Val(Me.mskcdTexto2.Text) = 0 Then

                glfDsTexto = ""
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(Me.mskcdTexto2)
                Exit Sub

            End If

            ' Val reads the leading number from the mask text and CLng makes it whole, so "0012"
            ' becomes 12 in the SQL. Texto is read from glbDatabase, not from the company database
            ' used by the print queries.
            If Not supCreateRecordset(String.Format("SELECT * FROM Texto WHERE CdTexto = {0}", CLng(Val(Me.mskcdTexto2.Text))), 0, _
                                glbDatabase, glbDataBaseODBC, _
                                TABELA_DADOS, _
                                glbPlataforma, rsTexto) Then
                'Erro
                Exit Sub
            End If

            If rsTexto.EOF Then
                supSMsgBox("Texto não cadastrado.", vbExclamation)
                supVoltaCampo(Me.mskcdTexto2)
                Exit Sub

            End If

            Me.mskcdTexto2.Description = rsTexto("NmTexto").Value
            glfDsTexto = rsTexto("dsTexto").Value

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            ' Closes the recordset on every path, including the early exits above.
            If Not rsTexto Is Nothing Then
                rsTexto.Close()
                rsTexto = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Extra button-bar events arrive by name, and only "Seleciona" is handled. Errors are shown as
    ''' a translated message box instead of going to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub mskcdTexto_ButtonClick()

        Try

            DoEvents6()  'Para poder tomar um Evento de KeyPress

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then

                Me.mskcdTexto.Text = glbItemSelect
                glbItemSelect = Null6
                supVoltaCampo(Me.mskcdTexto)
                modRotinas.SendKeys("{TAB}", False)

            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Both dismissed-employee flags are set to "N" before every print, whatever the selection
    ''' screen left. A required text field is checked only for the option that prints it; option 1
    ''' needs none.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            If optTipoTermo0.Value Then
                If Not supCampoPreenchido(Me.mskcdTexto) Then Exit Sub

                Call ImprimeTermoSalarioFamilia()

            ElseIf optTipoTermo1.Value Then

                Call ImprimeTermoFamiliaIR()

            ElseIf optTipoTermo2.Value Then

                If Not supCampoPreenchido(Me.mskcdTexto2) Then Exit Sub

                Call ImprimeTermoAbonoFamilia()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Limpa restores the default option, checkbox states and empty text fields, then returns focus
    ''' to the first option. The criteria in dadosSelecaoFuncionario are not reset.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Call InicializaObjetos()

            supVoltaCampo(Me.optTipoTermo0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Sets inMostraCedencia and inMostraFuncao to "S" and the other flags shown here to "N", then
    ''' opens the selection screen with dadosSelecaoFuncionario, the object the print routines read
    ''' afterwards. In the desktop environment, this form's title is appended to the selection
    ''' screen's caption.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            If supAmbienteDesktop() Then
                GPForms.frmSeleciona.Caption &= " para " & Me.Form.Text
            End If


            clrSeleciona.Show(dadosSelecaoFuncionario)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the table named in glfNomeTabela. A false result from supCreateRecordset is ignored,
    ''' so callers carry on either way.
    ''' </summary>
    Private Sub ExcluiTabelaTemp()

        If Not supCreateRecordset(String.Format("Drop Table {0}", glfNomeTabela), 128, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TABELA_COMANDO, _
                            glbPlataforma) Then     'Erro
        End If

    End Sub
    ''' <summary>
    ''' Start-up: applies the standard form properties, opens the Empresa table by name and keeps
    ''' nrInscricao from its current row for the IR declaration. It then resets the dismissed flags,
    ''' sets the default controls and uses glbDtRef as the selection's reference date. If Empresa
    ''' cannot be opened, the routine returns before the controls and dtAte are set.
    ''' </summary>
    Public Sub Form_Load()
        Dim rsEmpresa As DAORecordset
        Try

            ajustaPropriedadesPadrao(Me.Form)

            If Not supCreateRecordset("Empresa", 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TABELA_DADOS, _
                            glbPlataforma, rsEmpresa) Then
                'Erro
                Exit Sub
            End If

            glfEmpresaNrInscricao = rsEmpresa("nrInscricao").Value

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            Call InicializaObjetos()

            dadosSelecaoFuncionario.dtAte = glbDtRef

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Closes the Empresa recordset on every path, including the early return.
            If Not rsEmpresa Is Nothing Then
                rsEmpresa.Close()
                rsEmpresa = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the form close even when dropping the TMP table fails.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        Call ExcluiTabelaTemp()

    End Sub

    ''' <summary>
    ''' Prints the IR dependents declaration, one page per employee. Each page has a company block
    ''' (branch name, address, city, state, CEP and inscription numbers), a fixed opening paragraph,
    ''' the dependents with their degree of dependency, a closing declaration, a signature, and a
    ''' declarant block with registration, CPF and home address. Compared with the other two
    ''' routines, the employee query adds CPF and address keys and the dependent query adds
    ''' cdGrauDependencia.
    ''' </summary>
    Private Sub ImprimeTermoFamiliaIR()

        Dim rsFuncionario As DAORecordset
        Dim rsDependente As DAORecordset
        Dim rsLogradouroPessoa As DAORecordset
        Dim rsLogradouro As DAORecordset
        Dim rsNomeEmpresa As DAORecordset

        Dim rsMunicipio As DAORecordset
        Dim strInscricao As String
        Dim strConteudoImp As String
        Dim dsAux As String = ""
        Dim nrCont As Short = 0
        Dim nrCont2 As Short
        Dim nrContR As Short
        Dim nrNivel As Short
        Dim nrPos As Short
        Dim dsDependenteSemDataLimiteVencida As String = ""

        Try

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            nrNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
                          dadosSelecaoFuncionario.nrNivelTotalizacao,
                          dadosSelecaoFuncionario.nrNivelSaltoPagina)

            nrPos = 0
            If nrNivel > 0 Then
                nrPos = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, nrNivel))
            End If

            Dim nrMatricula As Integer
            Dim nrSequencia As Short
            Dim cdPessoaFunc As Integer
            Dim strSQL As String
            Dim tabWork As String = "Funcionario"

            ' Same rule as in ImprimeTermoAbonoFamilia: a Work table replaces Funcionario when
            ' dtAte's month differs from glbDtRef or when the cedencia or funcao filter is on.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                tabWork = "Work" & Format6(Timer6(), "000000", 0, 0)

                subTabWorkFuncionarioCriacao(tabWork, dadosSelecaoFuncionario, False, False, False)

            End If

            ' Besides the name, this query brings the person's address keys, complement and CPF,
            ' which the declarant block at the foot of each page needs.
            strSQL = "SELECT Pessoa.CdPessoa, Pessoa.nmPessoa nmfuncionario, Pessoa.nrCPF, "
            strSQL = strSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.cdPais, Pessoa.cdUF, Pessoa.CdMunicipio, Pessoa.cdLogradouro, Pessoa.nrSegmento, "
            strSQL = strSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.cdFilial, Pessoa.dsComplLogradouro "
            strSQL = strSQL & " FROM Funcionario, Pessoa, Lotacao "
            strSQL = strSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            strSQL = strSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"

            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                strSQL = strSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
            End If

            strSQL = strSQL & String.Format(" AND   Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)

            strSQL = strSQL & funSQLSelecao(tabWork, dadosSelecaoFuncionario)

            strSQL = strSQL & " ORDER BY "
            If nrNivel > 0 Then strSQL = strSQL & " left$(Lotacao.cdLotacao, " & nrPos & "), "
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                strSQL = strSQL & " Pessoa.nmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                strSQL = strSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            End If

            If tabWork <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(tabWork, strSQL)
            End If

            If Not supCreateRecordset(strSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TABELA_DADOS, _
                                  glbPlataforma, rsFuncionario) Then
                Exit Sub
            End If

            If rsFuncionario.EOF Then
                supSMsgBox("Não existem funcionários para impressão.", vbExclamation)
                ImprimeTermoFimRelatorio(tabWork)
                Exit Sub
            End If

            ' A fresh TMP name from Timer6 for the dependent persons, replacing any name left by
            ' an earlier print.
            glfNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            strSQL = String.Format("SELECT * INTO {0}
                    FROM Pessoa
                    WHERE InDependente = -1", glfNomeTabela)

            If Not supCreateRecordset(strSQL, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TABELA_COMANDO, _
            glbPlataforma) Then      'Erro
                Exit Sub
            End If

            strSQL = String.Format("ALTER TABLE {0} WITH NOCHECK ADD
                    CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED
                    (cdPessoa) ON [PRIMARY]", glfNomeTabela, glfNomeTabela)
            If Not supCreateRecordset(strSQL, 640, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TABELA_COMANDO, _
            glbPlataforma) Then      'Erro
            End If

            strSQL = String.Format(" SELECT distinct Dependente.CdPessoa, Dependente.cdDependente, {0}.nmFuncionario, {1}.DtNascimento, ", glfNomeTabela, glfNomeTabela)
            strSQL = strSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Dependente.cdGrauDependencia, Funcionario.CdMatricula, Funcionario.SqContrato "
            strSQL = strSQL & String.Format(" FROM Funcionario, Lotacao, Dependente, DependenteVerba, {0}", glfNomeTabela)
            strSQL = strSQL & " WHERE Funcionario.CdLocal = Lotacao.cdLocal"
            strSQL = strSQL & " AND   Funcionario.CdPessoa = Dependente.CdPessoa"
            strSQL = strSQL & " AND   Funcionario.cdMatricula = DependenteVerba.CdMatricula "
            strSQL = strSQL & " AND   Funcionario.sqContrato = DependenteVerba.sqContrato "
            strSQL = strSQL & " AND   Dependente.cdDependente = DependenteVerba.cdDependente"
            strSQL = strSQL & String.Format(" AND   Dependente.CdPessoaDependente = {0}.CdPessoa", glfNomeTabela)
            ' The verba code comes from funVerbaPersonalizada with argument 158. The age-limit
            ' list below is built with the same call, so the dependents listed and the dependents
            ' filtered refer to the same verba.
            strSQL = strSQL & String.Format(" AND   DependenteVerba.cdVerba = {0}", funVerbaPersonalizada("P", CStr(158), "V"))
            strSQL = strSQL & String.Format(" AND   Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
            strSQL = strSQL & funSQLSelecao(tabWork, dadosSelecaoFuncionario)

            strSQL = strSQL & " ORDER BY "

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                strSQL = strSQL & String.Format("Dependente.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, {0}.nmFuncionario ", glfNomeTabela)
            Else
                strSQL = strSQL & "Dependente.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, Dependente.cdDependente "
            End If

            If tabWork <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(tabWork, strSQL)
            End If

            If Not supCreateRecordset(strSQL, 0, _
                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TABELA_DADOS, _
                  glbPlataforma, rsDependente) Then
                Exit Sub
            End If
            'Continua o jogo

            nrCont = -1

            ' Stops with a message only when there are no dependent rows and employees without
            ' dependents are not wanted.
            If rsDependente.EOF And chkSemDependente.Value = 0 Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                ImprimeTermoFimRelatorio(tabWork)
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Starts the report for the IR layout. If it cannot be started, both tables are
            ' dropped before leaving.
            If Not supInicializaRelatorio(82, "<SR>", Nothing) Then
                ImprimeTermoFimRelatorio(tabWork)
                Exit Sub
            End If

            ' -1 here means no page printed yet; the form-feed test below turns it into 0.
            nrCont2 = -1

            While rsFuncionario.EOF = False

                If glbRelatorioCancelado Then
                    Exit While
                End If

                nrMatricula = rsFuncionario("cdMatricula").Value
                nrSequencia = rsFuncionario("Sqcontrato").Value
                cdPessoaFunc = rsFuncionario("cdPessoa").Value

                ' The age-limit list is rebuilt per employee, only when chkDepDataLimite is 0.
                If chkDepDataLimite.Value = 0 Then
                    dsDependenteSemDataLimiteVencida = ImpDepSemDataLimiteVencida(
                    funVerbaPersonalizada("P", CStr(158), "V"),
                    nrMatricula, nrSequencia, cdPessoaFunc)
                End If


                ' Rewinds and scans the dependent rows for this employee's first row, as in the
                ' other two routines. The rewind is guarded only when an empty dependent recordset
                ' is allowed.
                If chkSemDependente.Value = 1 Then
                    If Not rsDependente.EOF Then rsDependente.MoveFirst()
                Else
                    rsDependente.MoveFirst()
                End If

                If Not rsDependente.EOF Then
                    While rsDependente.EOF = False
                        If rsDependente("cdPessoa").Value = rsFuncionario("cdPessoa").Value And rsDependente("cdMatricula").Value = rsFuncionario("cdMatricula").Value And rsDependente("Sqcontrato").Value = rsFuncionario("Sqcontrato").Value Then
                            Exit While
                        Else
                            rsDependente.MoveNext()
                        End If
                    End While
                End If

                ' Employees with no dependent row are skipped here unless chkSemDependente is 1.
                If chkSemDependente.Value = 0 And rsDependente.EOF Then rsFuncionario.MoveNext() : Continue While

                ' Chooses the home-address source. With cdLogradouro 0, the employee's
                ' EnderecoPessoa row is read. Otherwise Logradouro and PosicaoLogradouro are read
                ' by country, state, municipality, street and segment. The printing code makes the
                ' same test, so each branch reads the recordset opened here.
                If rsFuncionario("cdLogradouro").Value = 0 Then
                    strSQL = String.Format("SELECT *
                            FROM EnderecoPessoa
                            WHERE cdPessoa = {0}", rsFuncionario("cdPessoa").Value)
                    If Not supCreateRecordset(strSQL, 0, _
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                        TABELA_DADOS, _
                                        glbPlataforma, rsLogradouroPessoa) Then 'Erro
                        Exit While
                    End If
                Else
                    strSQL = String.Format("SELECT Logradouro.*, PosicaoLogradouro.*
                            FROM Logradouro,PosicaoLogradouro
                            WHERE Logradouro.CdLogradouro = PosicaoLogradouro.CdLogradouro
                                AND Logradouro.cdPais = {0}
                                AND Logradouro.cdUF = {1}
                                AND Logradouro.cdMunicipio = {2}
                                AND Logradouro.cdLogradouro = {3}
                                AND nrSegmento = {4}", rsFuncionario("cdPais").Value,
                             rsFuncionario("cdUF").Value,
                             rsFuncionario("cdMunicipio").Value,
                             rsFuncionario("cdLogradouro").Value,
                             rsFuncionario("nrSegmento").Value)

                    If Not supCreateRecordset(strSQL, 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TABELA_DADOS, _
                        glbPlataforma, rsLogradouro) Then
                        'Erro
                        Exit While
                    End If
                End If

                ' Form feed before every printed employee except the first, using the same bitwise
                ' Not trick on nrCont2.
                If Not nrCont2 Then
                    strConteudoImp = CStr(Chr6(12S))
                    supImprimeLinha(strConteudoImp, "")
                End If

                nrCont2 = 0

                ' Reads the branch with its full street address. Unlike the other two forms, this
                ' routine also prints CdTipoLogradouro, nmLogradouro, DsComplemento, NrEndereco
                ' and cdCep from the result.
                strSQL = String.Format("SELECT Filial.*, Logradouro.nmLogradouro,
                        PosicaoLogradouro.CdTipoLogradouro , PosicaoLogradouro.CdCep, Bairro.nmBairro
                        FROM Logradouro, Filial, PosicaoLogradouro, Bairro
                        WHERE Filial.cdUF = PosicaoLogradouro.cdUF
                            AND Filial.cdPais = PosicaoLogradouro.cdPais
                            AND Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio
                            AND Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro
                            AND Filial.NrSegmento = PosicaoLogradouro.nrSegmento
                            AND PosicaoLogradouro.cdMunicipio = Logradouro.cdMunicipio
                            AND PosicaoLogradouro.cdUF = Logradouro.cdUF
                            AND PosicaoLogradouro.cdPais = Logradouro.cdPais
                            AND Logradouro.cdLogradouro = PosicaoLogradouro.cdLogradouro
                            AND PosicaoLogradouro.cdMunicipio = Bairro.cdMunicipio
                            AND PosicaoLogradouro.cdUF = Bairro.cdUF
                            AND PosicaoLogradouro.cdPais = Bairro.cdPais
                            AND PosicaoLogradouro.cdBairro = Bairro.cdBairro
                            AND CdFilial = {0}", rsFuncionario("cdFilial").Value)

                If Not supCreateRecordset(strSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TABELA_DADOS, _
                    glbPlataforma, rsNomeEmpresa) Then
                    'Erro
                    Exit While
                End If

                ' When the address joins find nothing, Filial is paired with EnderecoFilial.
                ' dsEndereco is renamed nmLogradouro and a blank CdTipoLogradouro is added, so the
                ' printing code reads the same column names either way.
                If rsNomeEmpresa.EOF Then
                    rsNomeEmpresa.Close()
                    strSQL = String.Format("SELECT Filial.*, ' ' AS CdTipoLogradouro, dsEndereco AS nmLogradouro, cdCEP
                            FROM Filial, EnderecoFilial
                            WHERE Filial.CdFilial = {0}
                                AND EnderecoFilial.CdFilial = {1}", rsFuncionario("cdFilial").Value, rsFuncionario("cdFilial").Value)
                    If Not supCreateRecordset(strSQL, 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TABELA_DADOS, _
                        glbPlataforma, rsNomeEmpresa) Then
                        'Erro
                        Exit While
                    End If
                End If

                ' The branch's municipality and state for the CIDADE and ESTADO fields.
                ' rsMunicipio is reused for the employee's city later on the same page.
                strSQL = String.Format("SELECT *
                        FROM Municipio, UnidadeFederacao
                        WHERE Municipio.cdPais = UnidadeFederacao.cdPais
                            AND Municipio.cdUF = UnidadeFederacao.cdUF
                            AND Municipio.cdPais = {0}
                            AND Municipio.cdUF = {1}
                            AND Municipio.cdMunicipio = {2}", rsNomeEmpresa("cdPais").Value, rsNomeEmpresa("cdUF").Value, rsNomeEmpresa("cdMunicipio").Value)
                If Not supCreateRecordset(strSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TABELA_DADOS, _
                    glbPlataforma, rsMunicipio) Then
                    'Erro
                    Exit While
                End If

                strConteudoImp = "NOME DA EMPRESA: " & rsNomeEmpresa("NmFilial").Value : supImprimeLinha(strConteudoImp, "")

                If Not rsNomeEmpresa.EOF Then
                    ' Branch address line: the street-type description from ProcuraTpLogradouro,
                    ' the street name, the complement and the number.
                    strConteudoImp = "ENDEREÇO       : " & RTrim(ProcuraTpLogradouro(rsNomeEmpresa("CdTipoLogradouro").Value)) & " " & RTrim(rsNomeEmpresa("nmLogradouro").Value) & " " & rsNomeEmpresa("DsComplemento").Value & " " & Format6(rsNomeEmpresa("NrEndereco").Value, "#####", 0, 0)
                    supImprimeLinha(strConteudoImp, "")
                Else
                    strConteudoImp = "ENDEREÇO       :    " : supImprimeLinha(strConteudoImp, "")
                End If

                ' The city is cut to 40 characters inside a 57-character field, the state starts
                ' at column 60 and the CEP at 82. The CEP mask "#####-###" prints 12345678 as
                ' 12345-678.
                dsAux = Space(96)
                supMontaLinha(dsAux, "CIDADE         : " & Left(rsMunicipio("nmMunicipio").Value, 40), 57, "E", 1)
                supMontaLinha(dsAux, "ESTADO (U.F.): " & rsMunicipio("sgUF").Value, 17, "E", 60)
                supMontaLinha(dsAux, "CEP: " & Format6(rsNomeEmpresa("cdCep").Value, "#####-###", 0, 0), 14, "E", 82)
                supImprimeLinha(dsAux, "")

                dsAux = Space(96)
                ' The company inscription is zero-padded to 14 digits. Its first eight digits are
                ' printed through the "00,000,000" pattern, which groups them in threes with the
                ' locale's thousands separator, then "/" and the branch's own nrInscricao as
                ' "0000-00". A branch value of 190, for example, prints as 0001-90.
                strInscricao = Format6(glfEmpresaNrInscricao, "00000000000000", 0, 0)
                supMontaLinha(dsAux, "C.G.C.         : " & Format6(Mid(strInscricao, 1, 8), "00,000,000", 0, 0) & "/" & Format6(rsNomeEmpresa("nrInscricao").Value, "0000-00", 0, 0), 38, "E", 1)
                supMontaLinha(dsAux, "INSCRIÇÃO ESTADUAL: " & rsNomeEmpresa("NrInscricaoEstadual").Value, 37, "E", 59)
                supImprimeLinha(dsAux, "")

                ' 96 dashes close the company block across the full line width.
                strConteudoImp = String6(96, "-") : supImprimeLinha(strConteudoImp, "")

                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                ' Fixed opening paragraph, wrapped to 96 columns by supWordWrapString.
                dsAux = "Em obediência à legislação do Imposto de Renda, venho pela presente informar-lhes que tenho "
                dsAux = dsAux & "como encargo de família, as pessoas abaixo relacionadas:"
                nrContR = supWordWrapString(dsAux, 96, 0, True)

                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = Space(24) & "DEPENDENTES CONSIDERADOS COMO ENCARGO DE FAMÍLIA" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                ' A single heading line whose columns match the fields filled for each dependent
                ' row below.
                strConteudoImp = "SEQ.   NOME COMPLETO DOS DEPENDENTES    RELAÇÃO DE DEPENDÊNCIA    DATA NASCIMENTO" : supImprimeLinha(strConteudoImp, "")

                ' Without a dependent row, the list is left empty and the declaration footer
                ' follows.
                If rsDependente.EOF Then GoTo ImprimeRodapeDependente

                nrContR = 1

                ' Prints the current employee's consecutive dependent rows, with the same stop
                ' conditions and age-limit skipping as in the other two routines.
                While rsDependente("cdPessoa").Value = rsFuncionario("cdPessoa").Value _
                    And rsDependente("cdMatricula").Value = rsFuncionario("cdMatricula").Value _
                    And rsDependente("Sqcontrato").Value = rsFuncionario("Sqcontrato").Value

                    dsAux = Space(96)

                    ' An empty age-limit list means no dependent qualifies or the query failed, so
                    ' the list ends here. A dependent whose four-digit code is missing from the
                    ' list is passed over.
                    If chkDepDataLimite.Value = 0 Then
                        If rsDependente.EOF Then
                            GoTo ImprimeRodapeDependente
                        Else
                            If dsDependenteSemDataLimiteVencida = "" Then
                                GoTo ImprimeRodapeDependente
                            ElseIf CShort(InStr(1, dsDependenteSemDataLimiteVencida, Format6(rsDependente("CdDependente").Value, "0000", 0, 0))) <= 0 Then
                                rsDependente.MoveNext()
                                Continue While
                            End If
                        End If
                    End If

                    ' IR dependent row: code at column 1, name in 40 characters from column 8,
                    ' degree of dependency cut to 23 characters from column 41, and birth date at
                    ' column 69.
                    supMontaLinha(dsAux, rsDependente("CdDependente").Value, 3, "D", 1)
                    supMontaLinha(dsAux, rsDependente("nmFuncionario").Value, 40, "E", 8)
                    ' ProcuraGrauDependencia runs a query for every printed dependent, turning
                    ' cdGrauDependencia into its description.
                    supMontaLinha(dsAux, Mid(ProcuraGrauDependencia(rsDependente("cdGrauDependencia").Value), 1, 23), 23, "E", 41)
                    supMontaLinha(dsAux, Format6(rsDependente("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 69)
                    supImprimeLinha(dsAux, "")

                    nrContR = nrContR + 1

                    rsDependente.MoveNext()

                    If rsDependente.EOF Then
                        GoTo ImprimeRodapeDependente
                    End If

                End While

ImprimeRodapeDependente:

                ' Blank lines until at most 31 lines remain put the closing declaration at a fixed
                ' height. Unlike the other two forms, there is no second padding step down to 10
                ' lines.
                Do While glbLinhasRestantes > 31
                    strConteudoImp = ""
                    supImprimeLinha(strConteudoImp, "")
                Loop

                dsAux = "Declaro sob as penas da lei, que as informações aqui prestadas são verdadeiras e de minha "
                dsAux = dsAux & "inteira responsabilidade, não cabendo a V.Sas. (fonte pagadora), qualquer responsabilidade "
                dsAux = dsAux & "perante a fiscalização."
                ' Closing declaration wrapped to 96 columns. The counter it returns is not read
                ' afterwards.
                nrContR = supWordWrapString(dsAux, 96, 0, True)

                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")

                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")

                dsAux = Space(96)
                ' Here the place-and-date text goes into a 90-column field through supMontaLinha
                ' with "D", instead of being printed from column 1. The year part is again the
                ' first two digits of dtAte's year.
                supMontaLinha(dsAux, Trim(rsMunicipio("nmMunicipio").Value) & ",     de                 de  " & Int(Year(dadosSelecaoFuncionario.dtAte) / 100), 90, "D", 1)
                supImprimeLinha(dsAux, "")

                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")

                ' The signature line and the name under it start 30 columns in.
                strConteudoImp = Space(30) & String6(60, "-") : supImprimeLinha(strConteudoImp, "")

                strConteudoImp = Space(30) & rsFuncionario("nmFuncionario").Value : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                ' A full-width rule separates the declarant block from the signature.
                strConteudoImp = String6(96, "-") : supImprimeLinha(strConteudoImp, "")

                strConteudoImp = "MATRÍCULA/CONTRATO: " & Format6(rsFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & rsFuncionario("Sqcontrato").Value : supImprimeLinha(strConteudoImp, "")

                dsAux = Space(96)
                supMontaLinha(dsAux, "NOME DO DECLARANTE: " & rsFuncionario("nmFuncionario").Value, 60, "E", 1)
                ' The CPF is zero-padded to eleven digits, with the dots and the hyphen escaped as
                ' literals, so 12345678901 prints as 123.456.789-01.
                supMontaLinha(dsAux, "C.P.F.: " & Format6(rsFuncionario("nrCPF").Value, "000\.000\.000\-00", 0, 0), 25, "E", 70)
                supImprimeLinha(dsAux, "")

                ' Same cdLogradouro test as before the page header, so with 0 the free-text
                ' address read for this employee is used, followed by the person's complement.
                If rsFuncionario("cdLogradouro").Value = 0 Then
                    strConteudoImp = "ENDEREÇO          : " & rsLogradouroPessoa("DsEndereco").Value & ", " & rsFuncionario("DsComplLogradouro").Value : supImprimeLinha(strConteudoImp, "")

                    ' Reuses rsMunicipio for the employee's city, replacing the branch
                    ' municipality read for the header.
                    strSQL = String.Format("SELECT UnidadeFederacao.sgUF, *
                            FROM Municipio, UnidadeFederacao
                            WHERE Municipio.cdPais = UnidadeFederacao.cdPais
                                AND Municipio.cdUF = UnidadeFederacao.cdUF
                                AND Municipio.cdPais = {0}
                                AND Municipio.cdUF = {1}
                                AND Municipio.cdMunicipio = {2}", rsFuncionario("cdPais").Value, rsFuncionario("cdUF").Value, rsFuncionario("cdMunicipio").Value)
                    If Not supCreateRecordset(strSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TABELA_DADOS, _
                    glbPlataforma, rsMunicipio) Then
                        'Erro
                        Exit While
                    End If

                    dsAux = Space(96)
                    ' An empty municipality result still prints the CIDADE and ESTADO labels at
                    ' the same columns, keeping the layout.
                    If Not rsMunicipio.EOF Then
                        supMontaLinha(dsAux, "CIDADE            : " & rsMunicipio("nmMunicipio").Value, 70, "E", 1)
                        supMontaLinha(dsAux, "ESTADO (U.F.): " & rsMunicipio("sgUF").Value, 17, "E", 78)
                    Else
                        supMontaLinha(dsAux, "CIDADE            : ", 70, "E", 1)
                        supMontaLinha(dsAux, "ESTADO (U.F.): ", 17, "E", 78)
                    End If

                    supImprimeLinha(dsAux, "")
                    ' The CEP for a free-text address comes from the EnderecoPessoa row, formatted
                    ' "#####-###".
                    strConteudoImp = "CEP               : " & Format6(rsLogradouroPessoa("cdCep").Value, "#####-###", 0, 0) : supImprimeLinha(strConteudoImp, "")
                Else
                    ' With a street row, the address shows its street-type description and name.
                    ' Without one, only the label and the separator are printed.
                    If Not rsLogradouro.EOF Then
                        strConteudoImp = "ENDEREÇO          : " & RTrim(ProcuraTpLogradouro(rsLogradouro("CdTipoLogradouro").Value)) & " " & RTrim(rsLogradouro("nmLogradouro").Value) & ", " & rsFuncionario("DsComplLogradouro").Value
                        supImprimeLinha(strConteudoImp, "")
                    Else
                        strConteudoImp = "ENDEREÇO          :  , " : supImprimeLinha(strConteudoImp, "")
                    End If

                    ' Employee city and state by the person's own country, state and municipality
                    ' keys.
                    strSQL = String.Format("SELECT *
                            FROM Municipio, UnidadeFederacao
                            WHERE Municipio.cdPais = UnidadeFederacao.cdPais
                                AND Municipio.cdUF = UnidadeFederacao.cdUF
                                AND Municipio.cdPais = {0}
                                AND Municipio.cdUF = {1}
                                AND Municipio.cdMunicipio = {2}", rsFuncionario("cdPais").Value,
                                           rsFuncionario("cdUF").Value,
                                           rsFuncionario("cdMunicipio").Value)

                    If Not supCreateRecordset(strSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TABELA_DADOS, _
                    glbPlataforma, rsMunicipio) Then
                        'Erro
                        Exit While
                    End If
                    dsAux = Space(96)
                    If Not rsMunicipio.EOF Then
                        supMontaLinha(dsAux, "CIDADE            : " & rsMunicipio("nmMunicipio").Value, 70, "E", 1)
                        supMontaLinha(dsAux, "ESTADO (U.F.): " & rsMunicipio("sgUF").Value, 17, "E", 78)
                    Else
                        supMontaLinha(dsAux, "CIDADE            : ", 70, "E", 1)
                        supMontaLinha(dsAux, "ESTADO (U.F.): ", 17, "E", 78)
                    End If
                    supImprimeLinha(dsAux, "")

                    ' The CEP of a coded address comes from the PosicaoLogradouro columns read
                    ' with the street. An empty street result prints the label alone.
                    If Not rsLogradouro.EOF Then
                        strConteudoImp = "CEP               : " & Format6(rsLogradouro("cdCep").Value, "#####-###", 0, 0) : supImprimeLinha(strConteudoImp, "")
                    Else
                        strConteudoImp = "CEP               : " : supImprimeLinha(strConteudoImp, "")
                    End If
                End If

                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                ' Closing notice, printed once per employee after the declarant's address.
                strConteudoImp = "RENOVAR ESTA DECLARAÇÃO SEMPRE QUE OCORRER ALTERAÇÃO NOS DADOS ACIMA."
                supImprimeLinha(strConteudoImp, "")

                rsFuncionario.MoveNext()

            End While

            supFinalizaRelatorio(Nothing)

            ImprimeTermoFimRelatorio(tabWork)


        Finally
            ' rsDependente is closed only when nrCont shows it was opened. The five other
            ' recordsets are closed when they exist.
            If nrCont Then
                rsDependente.Close()
            End If

            If rsFuncionario IsNot Nothing Then
                rsFuncionario.Close()
            End If

            If rsLogradouroPessoa IsNot Nothing Then
                rsLogradouroPessoa.Close()
            End If

            If rsLogradouro IsNot Nothing Then
                rsLogradouro.Close()
            End If

            If rsNomeEmpresa IsNot Nothing Then
                rsNomeEmpresa.Close()
            End If

            If rsMunicipio IsNot Nothing Then
                rsMunicipio.Close()
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Prints the option-0 declaration. It follows the same flow and layout as
    ''' ImprimeTermoAbonoFamilia, with the free text from mskcdTexto, report 81, a 40-character
    ''' dependent name field, and a verba code from funVerbaPersonalizada with argument 4, used both
    ''' in the dependent query and in the age-limit list.
    ''' </summary>
    Private Sub ImprimeTermoSalarioFamilia()

        Dim rsFuncionario As DAORecordset
        Dim rsDependente As DAORecordset
        Dim rsAux2 As DAORecordset
        Dim rsNomeEmpresa As DAORecordset

        Dim dsAux As String = ""
        Dim nrCont As Short = 0
        Dim nrCont2 As Short

        Dim nrContR As Short
        Dim nrNivel As Short
        Dim nrPos As Short
        Dim dsDependenteSemDataLimiteVencida As String = ""
        Try

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            nrNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
                          dadosSelecaoFuncionario.nrNivelTotalizacao,
                          dadosSelecaoFuncionario.nrNivelSaltoPagina)

            nrPos = 0
            If nrNivel > 0 Then
                nrPos = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, nrNivel))
            End If

            Dim nrMatricula As Integer
            Dim nrSequencia As Short
            Dim cdPessoaFunc As Integer
            Dim strSQL As String
            Dim tabWork As String = "Funcionario"

            ' A Work table replaces Funcionario when dtAte's month and year differ from glbDtRef
            ' or when the cedencia or funcao filter is on.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                tabWork = "Work" & Format6(Timer6(), "000000", 0, 0)

                subTabWorkFuncionarioCriacao(tabWork, dadosSelecaoFuncionario, False, False, False)

            End If

            strSQL = "SELECT Pessoa.CdPessoa, Pessoa.nmPessoa Nmfuncionario,  "
            strSQL = strSQL & " Pessoa.nrCarteiraProf, Pessoa.nrSerieCarteiraProf, Pessoa.sgEstadoCarteira, "
            strSQL = strSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, "
            strSQL = strSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.cdFilial "
            strSQL = strSQL & " FROM Funcionario, Pessoa, Lotacao "
            strSQL = strSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            strSQL = strSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"

            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                ' The same cut-off as the other two routines, built with String.Format: employees
                ' rescinded after one day before the same day of the month following dtAte are
                ' kept.
                strSQL = strSQL & String.Format(" AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #{0}#) ", Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0))
            End If

            strSQL = strSQL & String.Format(" AND   Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
            strSQL = strSQL & funSQLSelecao(tabWork, dadosSelecaoFuncionario)
            strSQL = strSQL & " ORDER BY "

            ' The lotacao prefix sorts first only when a totalization or page-break level was
            ' chosen.
            If nrNivel > 0 Then strSQL = strSQL & " left$(Lotacao.cdLotacao, " & nrPos & "), "

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                strSQL = strSQL & " Pessoa.nmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                strSQL = strSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            End If
            If tabWork <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(tabWork, strSQL)
            End If

            If Not supCreateRecordset(strSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TABELA_DADOS, _
                                  glbPlataforma, rsFuncionario) Then
                Exit Sub
            End If

            If rsFuncionario.EOF Then
                supSMsgBox("Não existem funcionários para impressão.", vbExclamation)
                ImprimeTermoFimRelatorio(tabWork)
                Exit Sub
            End If

            ' A fresh TMP name from Timer6, replacing any name left by an earlier print.
            glfNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            strSQL = String.Format("SELECT * INTO {0}
                    FROM Pessoa
                    WHERE InDependente = -1", glfNomeTabela)

            If Not supCreateRecordset(strSQL, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TABELA_COMANDO, _
            glbPlataforma) Then      'Erro
                Exit Sub
            End If

            strSQL = String.Format("ALTER TABLE {0} WITH NOCHECK ADD
                    CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED
                    (cdPessoa) ON [PRIMARY]", glfNomeTabela, glfNomeTabela)
            If Not supCreateRecordset(strSQL, 640, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TABELA_COMANDO, _
            glbPlataforma) Then      'Erro
            End If

            strSQL = String.Format(" SELECT distinct Dependente.CdPessoa, Dependente.cdDependente, {0}.nmFuncionario, {1}.DtNascimento, ", glfNomeTabela, glfNomeTabela)
            strSQL = strSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.CdMatricula, Funcionario.SqContrato "
            strSQL = strSQL & String.Format(" FROM Funcionario, Lotacao, Dependente, DependenteVerba, {0}", glfNomeTabela)
            strSQL = strSQL & " WHERE Funcionario.CdLocal = Lotacao.cdLocal"
            strSQL = strSQL & " AND   Funcionario.CdPessoa = Dependente.CdPessoa"
            strSQL = strSQL & " AND   Funcionario.cdMatricula = DependenteVerba.CdMatricula "
            strSQL = strSQL & " AND   Funcionario.sqContrato = DependenteVerba.sqContrato "
            strSQL = strSQL & " AND   Dependente.cdDependente = DependenteVerba.cdDependente"
            strSQL = strSQL & String.Format(" AND   Dependente.CdPessoaDependente = {0}.CdPessoa", glfNomeTabela)
            ' The verba comes from funVerbaPersonalizada with argument 4. The age-limit list below
            ' passes the same value, so both refer to the same verba.
            strSQL = strSQL & String.Format(" AND   DependenteVerba.cdVerba = {0}", funVerbaPersonalizada("P", CStr(4), "V"))
            strSQL = strSQL & String.Format(" AND   Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
            strSQL = strSQL & funSQLSelecao(tabWork, dadosSelecaoFuncionario)
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                strSQL = strSQL & String.Format(" ORDER BY Dependente.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, {0}.nmFuncionario ", glfNomeTabela)
            Else
                strSQL = strSQL & " ORDER BY Dependente.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, Dependente.cdDependente "
            End If

            If tabWork <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(tabWork, strSQL)
            End If

            If Not supCreateRecordset(strSQL, 0, _
                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TABELA_DADOS, _
                  glbPlataforma, rsDependente) Then
                Exit Sub
            End If
            'Continua o jogo

            nrCont = -1

            ' With no dependent rows and chkSemDependente at 0, nothing would print, so the
            ' routine cleans up and stops.
            If rsDependente.EOF And chkSemDependente.Value = 0 Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                ImprimeTermoFimRelatorio(tabWork)
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' A false result means the report was not started, so the Work and TMP tables are
            ' dropped before leaving.
            If Not supInicializaRelatorio(81, "<SR>", Nothing) Then
                ImprimeTermoFimRelatorio(tabWork)
                Exit Sub
            End If

            nrCont2 = -1

            While rsFuncionario.EOF = False

                If glbRelatorioCancelado Then
                    Exit While
                End If

                nrMatricula = rsFuncionario("cdMatricula").Value
                nrSequencia = rsFuncionario("Sqcontrato").Value
                cdPessoaFunc = rsFuncionario("cdPessoa").Value

                If chkDepDataLimite.Value = 0 Then
                    dsDependenteSemDataLimiteVencida = ImpDepSemDataLimiteVencida(
                        funVerbaPersonalizada("P", CStr(4), "V"),
                        nrMatricula, nrSequencia, cdPessoaFunc)
                End If

                ' Rewinds the dependent recordset for each employee and scans it for the first row
                ' with the same person, registration and contract.
                If chkSemDependente.Value = 1 Then
                    If Not rsDependente.EOF Then rsDependente.MoveFirst()
                Else
                    rsDependente.MoveFirst()
                End If

                If Not rsDependente.EOF Then
                    While rsDependente.EOF = False
                        If rsDependente("cdPessoa").Value = rsFuncionario("cdPessoa").Value And rsDependente("cdMatricula").Value = rsFuncionario("cdMatricula").Value And rsDependente("Sqcontrato").Value = rsFuncionario("Sqcontrato").Value Then
                            Exit While
                        Else
                            rsDependente.MoveNext()
                        End If
                    End While
                End If


                ' Skips employees without a dependent row unless chkSemDependente is 1.
                If chkSemDependente.Value = 0 And rsDependente.EOF Then rsFuncionario.MoveNext() : Continue While

                Dim strConteudoImp As String

                ' The first printed employee gets no form feed, and every later one starts with
                ' Chr(12).
                If Not nrCont2 Then
                    strConteudoImp = CStr(Chr6(12S))
                    supImprimeLinha(strConteudoImp, "")
                End If

                nrCont2 = 0

                strSQL = String.Format("SELECT Filial.*, Logradouro.nmLogradouro,
                        PosicaoLogradouro.CdTipoLogradouro , PosicaoLogradouro.CdCep,
                        Bairro.nmBairro
                        FROM Logradouro, Filial, PosicaoLogradouro, Bairro
                        WHERE Filial.cdUF = PosicaoLogradouro.cdUF
                            AND Filial.cdPais = PosicaoLogradouro.cdPais
                            AND Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio
                            AND Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro
                            AND Filial.NrSegmento = PosicaoLogradouro.nrSegmento
                            AND PosicaoLogradouro.cdMunicipio = Logradouro.cdMunicipio
                            AND PosicaoLogradouro.cdUF = Logradouro.cdUF
                            AND PosicaoLogradouro.cdPais = Logradouro.cdPais
                            AND Logradouro.cdLogradouro = PosicaoLogradouro.cdLogradouro
                            AND PosicaoLogradouro.cdMunicipio = Bairro.cdMunicipio
                            AND PosicaoLogradouro.cdUF = Bairro.cdUF
                            AND PosicaoLogradouro.cdPais = Bairro.cdPais
                            AND PosicaoLogradouro.cdBairro = Bairro.cdBairro
                            AND CdFilial = {0}", rsFuncionario("cdFilial").Value)

                If Not supCreateRecordset(strSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TABELA_DADOS, _
                    glbPlataforma, rsNomeEmpresa) Then
                    'Erro
                    Exit While
                End If

                ' Falls back to the branch row alone when the address joins return nothing. This
                ' still gives NmFilial and the municipality keys.
                If rsNomeEmpresa.EOF Then
                    rsNomeEmpresa.Close()
                    strSQL = "Select * from Filial "
                    strSQL &= "Where CdFilial = " & rsFuncionario("cdFilial").Value
                    If Not supCreateRecordset(strSQL, 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TABELA_DADOS, _
                        glbPlataforma, rsNomeEmpresa) Then
                        'Erro
                        Exit While
                    End If
                End If

                ' The branch's municipality feeds the place-and-date line at the foot of the page.
                strSQL = String.Format("SELECT *
                        FROM Municipio, UnidadeFederacao
                        WHERE Municipio.cdPais = UnidadeFederacao.cdPais
                            AND Municipio.cdUF = UnidadeFederacao.cdUF
                            AND Municipio.cdPais = {0}
                            AND Municipio.cdUF = {1}
                            AND Municipio.cdMunicipio = {2}", rsNomeEmpresa("cdPais").Value, rsNomeEmpresa("cdUF").Value, rsNomeEmpresa("cdMunicipio").Value)

                If Not supCreateRecordset(strSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TABELA_DADOS, _
                    glbPlataforma, rsAux2) Then
                    'Erro
                    Exit While
                End If

                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "EMPRESA           : " & rsNomeEmpresa("NmFilial").Value
                supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "INSCRIÇÃO INSS    : "
                supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "NOME DO SEGURADO  : " & rsFuncionario("nmFuncionario").Value
                supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "MATRÍCULA/CONTRATO: " & Format6(rsFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & rsFuncionario("Sqcontrato").Value
                supImprimeLinha(strConteudoImp, "")
                dsAux = Space(96)
                ' Work-card line: the number is zero-padded to eight digits, then the series and
                ' the state at columns 33 and 48.
                supMontaLinha(dsAux, "CART. PROF. (CTPS): " & Format6(rsFuncionario("NrCarteiraProf").Value, "00000000", 0, 0), 29, "E", 1)
                supMontaLinha(dsAux, "SÉRIE : " & rsFuncionario("nrseriecarteiraprof").Value, 13, "E", 33)
                supMontaLinha(dsAux, "UF : " & rsFuncionario("sgEstadoCarteira").Value, 9, "E", 48)
                supImprimeLinha(dsAux, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = Space(35) & "B E N E F I C I Á R I O S" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")


                dsAux = Space(96)
                supMontaLinha(dsAux, "SEQ.", 4, "E", 21)
                supMontaLinha(dsAux, "NOME DO FILHO", 30, "E", 28)
                supMontaLinha(dsAux, "DATA NASCIMENTO", 15, "E", 65)
                supImprimeLinha(dsAux, "")

                ' Employees without a dependent row get the headings and go straight to the
                ' footer.
                If rsDependente.EOF Then GoTo ImprimeRodapeDependente

                nrContR = 1

                ' Prints consecutive dependent rows while they belong to the current employee
                ' contract, relying on the dependent query's sort order.
                While rsDependente("cdPessoa").Value = rsFuncionario("cdPessoa").Value _
                    And rsDependente("cdMatricula").Value = rsFuncionario("cdMatricula").Value _
                    And rsDependente("Sqcontrato").Value = rsFuncionario("Sqcontrato").Value

                    dsAux = Space(96)

                    ' Same age-limit filter as the other routines: an empty list ends the list,
                    ' and a code not in the comma list is passed over.
                    If chkDepDataLimite.Value = 0 Then
                        If rsDependente.EOF Then
                            GoTo ImprimeRodapeDependente
                        Else
                            If dsDependenteSemDataLimiteVencida = "" Then
                                GoTo ImprimeRodapeDependente
                            ElseIf CShort(InStr(1, dsDependenteSemDataLimiteVencida, Format6(rsDependente("CdDependente").Value, "0000", 0, 0))) <= 0 Then
                                rsDependente.MoveNext()
                                Continue While

                            End If
                        End If
                    End If

                    ' The name field is 40 characters here, against 37 in the option-2 form.
                    supMontaLinha(dsAux, rsDependente("CdDependente").Value, 3, "D", 21)
                    supMontaLinha(dsAux, rsDependente("nmFuncionario").Value, 40, "E", 28)
                    supMontaLinha(dsAux, Format6(rsDependente("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 67)
                    supImprimeLinha(dsAux, "")
                    nrContR = nrContR + 1

                    rsDependente.MoveNext()

                    If rsDependente.EOF Then
                        GoTo ImprimeRodapeDependente
                    End If

                End While

ImprimeRodapeDependente:

                ' Pads to at most 31 remaining lines before the free text, then to at most 10
                ' before the place-and-date line.
                Do While glbLinhasRestantes > 31
                    strConteudoImp = ""
                    supImprimeLinha(strConteudoImp, "")
                Loop

                ' glfDsTexto is the text loaded by mskcdTexto_Leave or mskcdTexto2_Leave,
                ' whichever ran last, wrapped to 96 columns.
                nrContR = supWordWrapString(glfDsTexto, 96, 0, True)

                Do While glbLinhasRestantes > 10

                    strConteudoImp = ""
                    supImprimeLinha(strConteudoImp, "")
                Loop

                dsAux = Space(96)
                ' The municipality, blank day and month, and the first two digits of dtAte's year,
                ' for example 20 for a year in the 2000s.
                strConteudoImp = Trim(rsAux2("nmMunicipio").Value) & ",     de                 de  " & Int(Year(dadosSelecaoFuncionario.dtAte) / 100) : supImprimeLinha(strConteudoImp, "")

                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = "" : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = String6(60, "-") : supImprimeLinha(strConteudoImp, "")
                strConteudoImp = rsFuncionario("nmFuncionario").Value : supImprimeLinha(strConteudoImp, "")

                rsFuncionario.MoveNext()

            End While

            supFinalizaRelatorio(Nothing)

            ImprimeTermoFimRelatorio(tabWork)

        Finally
            ' rsDependente is closed only when nrCont shows it was opened. Then the pointer is
            ' reset.
            If nrCont Then
                rsDependente.Close()
            End If

            If rsFuncionario IsNot Nothing Then
                rsFuncionario.Close()
            End If

            If rsNomeEmpresa IsNot Nothing Then
                rsNomeEmpresa.Close()
            End If

            If rsAux2 IsNot Nothing Then
                rsAux2.Close()
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Cleanup after a print: deletes the Work table when one replaced Funcionario, drops the TMP
    ''' table and returns focus to the form. The parameter has no declared type, and every caller in
    ''' this class passes tabWork.
    ''' </summary>
    Private Sub ImprimeTermoFimRelatorio(ByVal parTabelaWork)

        'Matar a subTabWorkFuncionario
        If parTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(parTabelaWork)
        End If

        Call ExcluiTabelaTemp()

        supVoltaCampo(Me.Form)


    End Sub

    ''' <summary>
    ''' Defaults: option 0 selected, employees without dependents skipped, all dependents listed
    ''' regardless of age, both text fields emptied and mskcdTexto2 disabled to match option 0.
    ''' glfDsTexto keeps its value until a text field is validated again.
    ''' </summary>
    Private Sub InicializaObjetos()
        Me.optTipoTermo0.Value = True
        Me.chkSemDependente.Value = 0
        Me.chkDepDataLimite.Value = 1

        Me.mskcdTexto.Clear()
        Me.mskcdTexto2.Clear()

        Me.mskcdTexto2.Enabled = False

    End Sub

    ''' <summary>
    ''' Validates the option-0 text code and loads its text, with the same rules as
    ''' mskcdTexto2_Leave: blank or 0 is refused and clears glfDsTexto, an unknown code keeps focus
    ''' with a message, and a found code fills the description and glfDsTexto.
    ''' </summary>
    Public Sub mskcdTexto_Leave()

        Dim rsTexto As DAORecordset

        Try

            DoEvents6()

            If Not supValidaCampo(Me.mskcdTexto) Then Exit Sub

            Me.mskcdTexto.Description = ""


            If Val(Me.mskcdTexto.Text) = 0 Then
                glfDsTexto = ""
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(Me.mskcdTexto)
                Exit Sub
            End If

            ' The code goes into the SQL as a whole number via CLng(Val(...)), read from
            ' glbDatabase.
            If Not supCreateRecordset("Select * from Texto where CdTexto = " & CLng(Val(Me.mskcdTexto.Text)), 0, _
                                glbDatabase, glbDataBaseODBC, _
                                TABELA_DADOS, _
                                glbPlataforma, rsTexto) Then
                'Erro
                Exit Sub
            End If

            If rsTexto.EOF Then
                supSMsgBox("Texto não cadastrado.", vbExclamation)
                supVoltaCampo(Me.mskcdTexto)
                Exit Sub
            End If

            Me.mskcdTexto.Description = rsTexto("NmTexto").Value

            glfDsTexto = rsTexto("dsTexto").Value

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Closes the recordset on every path, including the early exits.
            If Not rsTexto Is Nothing Then
                rsTexto.Close()
                rsTexto = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Each option enables only its own text field and clears the other option's field. Option 1
    ''' disables and clears both, since its declaration prints no free text. Clearing a field leaves
    ''' glfDsTexto unchanged.
    ''' </summary>
    Public Sub optTipoTermo0_Click()

        Try

            Me.mskcdTexto.Enabled = True
            Me.mskcdTexto2.Enabled = False
            Me.mskcdTexto2.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optTipoTermo1_Click()

        Try

            Me.mskcdTexto.Enabled = False
            Me.mskcdTexto2.Enabled = False
            Me.mskcdTexto.Clear()
            Me.mskcdTexto2.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optTipoTermo2_Click()

        Try

            Me.mskcdTexto.Enabled = False
            Me.mskcdTexto2.Enabled = True
            Me.mskcdTexto.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Option Leave handlers only run the form's field validation.
    ''' </summary>
    Public Sub optTipoTermo0_Leave()
        Try

            supValidaCampo(Me.optTipoTermo0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optTipoTermo1_Leave()
        Try

            supValidaCampo(Me.optTipoTermo1)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optTipoTermo2_Leave()
        Try

            supValidaCampo(Me.optTipoTermo2)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '*********************************************************************************
    '*                                                                               *
    '*      funcao:         ProcuraGrauDependencia                                   *
    '*                                                                               *
    '*      finalidade:     Procura grau de dependencia                              *
    '*                                                                               *
    '*      parametros:     parGrauDependencia dependencia que será pesquisada       *
    '*                                                                               *
    '*      retorno:        Descrição do grau de dependencia                         *
    '*                                                                               *
    '*********************************************************************************

    Private Function ProcuraGrauDependencia(ByVal parGrauDependencia) As String

        Dim rsGrauDependencia As DAORecordset

        Try

            ' The code is formatted straight into the SQL. If the query cannot be opened, the
            ' function returns without assigning a result, so the caller receives Nothing, the
            ' default for a String function. An unknown code returns an empty string.
            If Not supCreateRecordset(String.Format("SELECT dsGrauDependencia FROM GrauDependencia WHERE cdGrauDependencia = {0}", parGrauDependencia), 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TABELA_DADOS, _
                                glbPlataforma, rsGrauDependencia) Then
                Exit Function
            End If

            If rsGrauDependencia.EOF Then
                ProcuraGrauDependencia = ""
                Exit Function
            End If

            ProcuraGrauDependencia = rsGrauDependencia("DsGrauDependencia").Value

        Finally
            ' Closes the recordset on both exits, through Finally.
            If Not rsGrauDependencia Is Nothing Then
                rsGrauDependencia.Close()
                rsGrauDependencia = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Returns a comma-terminated list of four-digit dependent codes, such as "0001,0003,", naming
    ''' the dependents of one employee contract that are still within their age limit on glbDtRef
    ''' for the given verba. The print loops search this list with InStr. A query that cannot be
    ''' opened returns an empty string, and an exception returns whatever was collected so far.
    ''' </summary>
    Public Function ImpDepSemDataLimiteVencida(ByVal parcdVerba As Integer _
                                    , ByVal parMatricula As Integer _
                                    , ByVal parSeqContrato As Short _
                                    , ByVal parPessoa As Integer) As String

        Dim rsAux As DAORecordset
        Dim strSQL As String
        Dim dsDependentesSemDataLimiteVencida As String = ""

        Try

            ' InstalacaoDependente is joined by verba alone, so its InLimite value applies to
            ' every dependent row of that verba. Ages are taken from the Pessoa row of the
            ' dependent person.
            strSQL = String.Format("SELECT InstalacaoDependente.InLimite, DependenteVerba.NrIdadeLimite,
                    Pessoa.DtNascimento, Dependente.CdDependente
                    FROM DependenteVerba, Dependente, InstalacaoDependente, Pessoa
                    WHERE InstalacaoDependente.CdVerba = {0}
                        AND ((DependenteVerba.cdMatricula = {1}
                        AND DependenteVerba.sqContrato = {2})
                        AND DependenteVerba.cdVerba = {3})
                        AND (Dependente.cdPessoa = {4}
                        AND Dependente.cdDependente = DependenteVerba.cdDependente)
                        AND (Dependente.CdPessoaDependente = Pessoa.cdPessoa)", parcdVerba, parMatricula, parSeqContrato, parcdVerba, parPessoa)
            If Not supCreateRecordset(strSQL, 0, _
                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TABELA_DADOS, _
                  glbPlataforma, rsAux) Then
                'Erro
                ImpDepSemDataLimiteVencida = String.Empty
                Exit Function
            End If

            While rsAux.EOF = False

                ' A limit of 99 always includes the dependent. Otherwise the age is the number of
                ' month boundaries from birth to glbDtRef divided by 12, as a fraction. With a
                ' limit of 18: 215 months gives 17.92 and is included; 216 gives exactly 18 and is
                ' included only when InLimite is not "A"; 217 gives 18.08 and is left out.
                If rsAux("nrIdadeLimite").Value = 99 Then           'Não tem mais limite de idade

                    dsDependentesSemDataLimiteVencida = dsDependentesSemDataLimiteVencida & Format6(rsAux("CdDependente").Value, "0000", 0, 0) & ","

                ElseIf DateDiff6("m", rsAux("DtNascimento").Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12 < rsAux("nrIdadeLimite").Value Then   'Faz menos de N anos.
                    dsDependentesSemDataLimiteVencida = dsDependentesSemDataLimiteVencida & Format6(rsAux("CdDependente").Value, "0000", 0, 0) & ","

                ElseIf DateDiff6("m", rsAux("DtNascimento").Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12 = rsAux("nrIdadeLimite").Value _
                    AndAlso rsAux("inLimite").Value <> "A" Then
                    dsDependentesSemDataLimiteVencida = dsDependentesSemDataLimiteVencida & Format6(rsAux("CdDependente").Value, "0000", 0, 0) & ","

                End If

                rsAux.MoveNext()

            End While

            ImpDepSemDataLimiteVencida = dsDependentesSemDataLimiteVencida

        Catch ex As Exception
            ' On an exception, the partial list is kept rather than emptied, so dependents checked
            ' before the failure can still be printed.
            ImpDepSemDataLimiteVencida = dsDependentesSemDataLimiteVencida
            Exit Function

        Finally
            If Not rsAux Is Nothing Then
                rsAux.Close()
                rsAux = Nothing
            End If

        End Try

    End Function

End Class
