' Exports payroll data as fixed-width text files for an audit court. sbbButtonBar_Grava checks the
' screen and the verba and cargo mappings, then calls each checked generator in a fixed order:
' cadastro, monthly payroll, payroll summary, parcelas and dependents. The generators share file
' number 1 through AbreArquivo, the line buffer glfRegistro and the cursor snpProcesso, so they
' must run one at a time. Each loop polls glfCancela after DoEvents6, which lets the cancel button
' and the key handler stop it between records. Each generator sets glfCancela to -1 when it
' finishes, and this is how the caller tells a finished or cancelled pass from an early failure.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Controller for the audit-court export screen. Each checked file is written by its own generator
''' as fixed-width text, one record per line, assembled field by field in glfRegistro. Rows from the
''' current company and from every company in LANVILIX_EMPRESA_AGRUPADA are first gathered into a
''' WorkAgr table in the work database, then read back in order and formatted.
''' </summary>
Public Class clrTCRJPAAGAnexoI
    Inherits SULibrary.SUControlador

    'Variaveis de seta de seleção de funcionario
    Private dadosSelecaoFuncionario As New Seleciona

    'Variaveis da Geração da Folha de Pagamento
    Private glfRegistro As String = "" 'Registro a ser gravado no Arquivo
    ''' <summary>
    ''' Declared without a type, so it holds whatever was assigned last: dtAte from the selection in
    ''' cmdSeleciona_Click and Limpa_form, glbDtRef in Form_Load, and in sbbButtonBar_Grava the
    ''' result of CDate6 on "01/" joined to the mm/yyyy text of mskDtCompetenciaDe.
    ''' </summary>
    Private glfDtCompetencia 'Data Competência utilizada nos campos data com default 01/01/1900
    Private glfNome As String = "" 'Varival genérica para tratamento de campos nome
    Private glfConcatena As String = "" 'Varival genérica para tratamento de várias strings
    Private glfMascara As String = "" 'Varival de mascara de lotação
    ''' <summary>
    ''' Stays 0 unless the header level is positive. In that case each company pass sets it to the
    ''' length of the lotação text that modGPLIB.Monta_Lotacao returns for that level.
    ''' </summary>
    Private glfTamanhoMascara As Short 'Tamanho da Mascara
    Private glfStringNova As String = "" 'Variavel para Gerar nova string
    ''' <summary>
    ''' Zero while a generator runs, and any non-zero value stops the current loop at its next
    ''' check. cmdCancelaProcesso_Click stores a Boolean here, which becomes -1 for True.
    ''' Form_KeyDown, cmdCancela_Click and the end of each generator store -1 directly.
    ''' </summary>
    Private glfCancela As Short 'Controla cancelamento
    ''' <summary>
    ''' Set only by CriaTabelaTmp, to "TMP" followed by the Timer6 value formatted to six digits.
    ''' </summary>
    Private glfNomeTabela As String = "" 'Variveis de criação da Work-Table
    Private glfCdContador As Short 'Contador para controlar código
    Private glfTxtNomeArq As String = "" 'Nome do arquivo Texto
    ''' <summary>
    ''' Both counters are reset at the start of each generator. glfTotalReg advances per line in
    ''' GeraDependentes and GeraFParcelas, and glfRegProcesso per line in GeraCadastroPessoa,
    ''' GeraFolhaMensal and GeraFParcelas.
    ''' </summary>
    Private glfTotalReg As Double 'Total de registro do arquivo
    Private glfRegProcesso As Double 'Variaveis de controle da Transação Processo
    ''' <summary>
    ''' The larger of the selection's totalling level and page-break level. For example, levels 2
    ''' and 3 give 3.
    ''' </summary>
    Private glfNivelCabecalho As Short 'Decide entre totalizacao com nivel de salto de pagina)
    ''' <summary>
    ''' Holds "Funcionario" while the queries read the live employee table, or the full name of a
    ''' work table built by subTabWorkFuncionarioCriacao. Each company pass reassigns it, and
    ''' sbbButtonBar_Grava passes whatever it holds at the end to subTabWorkFuncionarioDelecao.
    ''' </summary>
    Private glfTabelaWork As String = "" 'Nome da tabela working selecionada para a seleção de funcionario
    ''' <summary>
    ''' One cursor shared by every generator. Each one opens it for its queries, reads it to EOF and
    ''' closes it in a Finally block, so two generators can never run at the same time.
    ''' </summary>
    Private snpProcesso As VBLibrary.DAORecordset  'Variaveis de consulta de processo
    ''' <summary>
    ''' Both cursors are opened and closed once per employee in GeraCadastroPessoa. snpEndereco is
    ''' reused in turn for the address, CEP, município and UF lookups.
    ''' </summary>
    Private snpEndereco As VBLibrary.DAORecordset  'Variaveis de consulta Endereço
    Private snpBairro As VBLibrary.DAORecordset  'Variaveis de consulta Bairro
    Private glfChave As String = ""
    ''' <summary>
    ''' True from the start of sbbButtonBar_Grava until it ends. While it is True, Form_Unload
    ''' refuses to close the screen.
    ''' </summary>
    Private glfProcessando As Boolean
    ''' <summary>
    ''' Set by Form_Load: 0 when nothing is grouped, 1 when the current company lists companies in
    ''' its own LANVILIX_EMPRESA_AGRUPADA, and 2 when another company lists the current one, which
    ''' closes the screen.
    ''' </summary>
    Private glfGeraAgrupado As Short   ' pra saber se gera empresas agrupadas ou não

    ''' <summary>
    ''' Every generator writes through file number 1. Any handle still open on that number is closed
    ''' first, then FileOpen6 in Output mode creates the trimmed file name or empties an existing
    ''' file.
    ''' </summary>
    Private Sub AbreArquivo(ByVal PArquivo)

        VB6FileMethods.FileClose6(1)
        ' Clears any error code left by earlier calls before the open runs.
        Err.Number = 0
        VB6FileMethods.FileOpen6(1, Trim(PArquivo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

    End Sub

    ''' <summary>
    ''' Creates a table named TMP plus the six-digit Timer6 value in the company database. For
    ''' example, a Timer6 value of 45296.7 formats as 045297, giving TMP045297. The name is kept in
    ''' glfNomeTabela.
    ''' </summary>
    Private Sub CriaTabelaTmp()

        Dim fsql As String 'Variaveis de tratamento de SqL

        'GERAR O NOME DA TABELA
        glfNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

        ' Only cdMatricula and sqContrato are NOT NULL. Every other column may be left empty by
        ' whatever fills the table.
        fsql = "CREATE TABLE " & glfNomeTabela & " ("
        fsql = fsql & "[cdLotacao] [varchar] (50) NULL, "
        fsql = fsql & "[cdMatricula] [int] NOT NULL ,"
        fsql = fsql & "[sqContrato] [smallint] NOT NULL ,"
        fsql = fsql & "[cdVerba] [smallint] NULL ,"
        fsql = fsql & "[cdVerbaPara] [smallint] NULL ,"
        fsql = fsql & "[inSituacaoFuncional] [smallint] NULL ,"
        fsql = fsql & "[DtCompetencia] [datetime] NULL ,"
        fsql = fsql & "[DtPagamento] [datetime] NULL ,"
        fsql = fsql & "vlMensal DOUBLE NULL,"
        fsql = fsql & "[tpcategoria] [varchar] (1) NULL ,"
        fsql = fsql & "[inRetificacao] [varchar] (1) NULL)"
        ' Runs the DDL through supCreateRecordset on the company connection, with no cursor
        ' argument because nothing is read back.
        SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma)

    End Sub

    ''' <summary>
    ''' Writes SERV.TXT, one line per employee contract. The current company and each grouped
    ''' company first run one query into a WorkAgr table, which is then read back ordered by
    ''' company, matrícula and contract. For each row the method opens further cursors for schooling
    ''' grade, address, bairro, CEP, município, UF and cedência start, and closes each in its own
    ''' Finally block. At the end it closes the file, drops the WorkAgr table and sets glfCancela to
    ''' -1.
    ''' </summary>
    Private Function GeraCadastroPessoa()

        Dim fsql As String 'Variaveis de tratamento de SqL
        Dim snpCedencia As VBLibrary.DAORecordset 'Variaveis de consulta de cedência
        Dim snpSigla As VBLibrary.DAORecordset 'Variaveis de consulta das empresas agrupadas
        Dim snpTabWork As VBLibrary.DAORecordset  'Variaveis de consulta do grau de instrução
        Dim glfTpFGTS As String = "9" 'Variveis de tratamento Tipo de Fgts
        Dim glfMatriculaSefip() As Short
        Dim glfTabelaWorkAgrupamento As String = ""
        Dim II As Short
        Dim glfCodEmpresa As Object = Nothing
        Dim I As Short
        Dim glfStringAuxili As String = ""

        pnlAviso.Caption = "Consultando cadastro de pessoal..."

        'INICIALIZAÇÃO DAS VARIAVEIS DE ARQUIVO
        glfTxtNomeArq = "SERV.TXT"
        ' Opening in Output mode empties any existing SERV.TXT before the company queries run.
        AbreArquivo(glfTxtNomeArq)

        'INICIALIZAÇÃO DAS VARIAVEIS DE PROCESSO
        glfTotalReg = 0
        glfRegProcesso = 0
        glfChave = ""

        If chkCalculo6.Checked = True Then
            glfTpFGTS = glfTpFGTS & "," & "6"
        End If
        If chkCalculo3.Checked = True Then
            glfTpFGTS = glfTpFGTS & "," & "3"
        End If
        If chkCalculo1.Checked = True Then
            glfTpFGTS = glfTpFGTS & "," & "1"
        End If
        If chkCalculo10.Checked = True Then
            glfTpFGTS = glfTpFGTS & "," & "10"
        End If

        ' Index 0 is never used. Slot 1 holds the current company and the loop below appends one
        ' slot per LANVILIX_EMPRESA_AGRUPADA row. With grouped companies 7 and 9, the array ends
        ' as (unused, current, 7, 9) and UBound6 returns 3.
        ReDim glfMatriculaSefip(1)
        glfMatriculaSefip(1) = modComum.glbCdEmpresa

        fsql = "SELECT * FROM LANVILIX_EMPRESA_AGRUPADA"

        ' If the query fails, the method exits before any work table exists. glfCancela is still
        ' 0, so sbbButtonBar_Grava reports an error.
        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpSigla) Then
            Exit Function
        End If

        Try
            Do While Not snpSigla.EOF

                ReDim Preserve glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) + 1)
                glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1)) = snpSigla("CD_EMPRESA").Value
                snpSigla.MoveNext()

            Loop
        Finally
            ' Closing in Finally releases the cursor even when reading a CD_EMPRESA value throws.
            snpSigla.Close()
        End Try

        ' The same WorkAgr name is used by the SELECT INTO, every INSERT, the read-back and the
        ' DROP. A Timer6 value of 45296.7 gives WorkAgr045297.
        glfTabelaWorkAgrupamento = "WorkAgr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

        ' Pass 1 is the current company, whose database is already open, so only later passes call
        ' AbreDatabaseEmpresa with the grouped company code.
        For II = 1 To VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) Step 1

            If II <> 1 Then
                modComum.AbreDatabaseEmpresa(glfMatriculaSefip(II))
            End If

            glfTabelaWork = "Funcionario"

            fsql = ""

            ' For the current company the statement is a SELECT ... INTO, which creates the
            ' WorkAgr table in the work database. Every later company appends to it with INSERT
            ' INTO. INSERT ... SELECT matches columns by position, so this column list must stay
            ' in the same order as the SELECT list below.
            If II <> 1 Then
                fsql = fsql & "INSERT INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento & " " & vbNewLine
                fsql = fsql & "                    (" & vbNewLine
                fsql = fsql & "                    " & vbTab & "cdEmpresa" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrcpf" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdlocal" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",dslocal" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdmatricula" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",sqcontrato" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",insituacaofuncional" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",dtadmissao" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",dtrescisao" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",dtcalcrescisao" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",dtreintegracao" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdvinculoempregaticio" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdcargo" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nmcargo" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",tpcargo" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdgrupocbocargo" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdcbocargo" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdescalatrabalho" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nridentidade" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrpis" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrci" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nmpessoa" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdpessoa" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nmorgaoidentidade" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",sgestadoidentidade" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrtituloeleitoral" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdestadocivil" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",tpsexo" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nmmae" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nmpai" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdlogradouro" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",dtnascimento" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdpais" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cduf" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdmunicipio" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrsegmento" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrendereco" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",dscompllogradouro" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrddd" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrfone" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrzonaeleitoral" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrbancocontacorrente" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nragenciacontacorrente" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrcontacorrente" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",cdtipocontacorrente" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",dgcontacorrente" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrCarteiraProf" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",dtaposentadoria" & vbNewLine
                fsql = fsql & "                    " & vbTab & ",nrcelular" & vbNewLine
                fsql = fsql & "                    )"
            End If

            ' The company code goes in as a literal first column. This keeps rows from different
            ' companies apart in the shared table and lets the key field at the end of the line
            ' carry the company.
            fsql = fsql & _
                   "SELECT DISTINCT " & vbNewLine & _
                   vbTab & "                " & glfMatriculaSefip(II) & " AS cdEmpresa" & vbNewLine & _
                   vbTab & "                ,Pessoa.nrCPF" & vbNewLine & _
                   vbTab & "                ,Funcionario.cdLocal" & vbNewLine & _
                   vbTab & "                ,LOCAL.dsLocal" & vbNewLine & _
                   vbTab & "                ,Funcionario.cdMatricula" & vbNewLine & _
                   vbTab & "                ,Funcionario.sqContrato" & vbNewLine & _
                   vbTab & "                ,Funcionario.inSituacaoFuncional" & vbNewLine & _
                   vbTab & "                ,Funcionario.dtAdmissao" & vbNewLine & _
                   vbTab & "                ,Funcionario.dtrescisao" & vbNewLine & _
                   vbTab & "                ,Funcionario.dtCalcRescisao" & vbNewLine & _
                   vbTab & "                ,Funcionario.dtReintegracao" & vbNewLine & _
                   vbTab & "                ,Funcionario.cdVinculoEmpregaticio" & vbNewLine & _
                   vbTab & "                ,Funcionario.cdCargo" & vbNewLine & _
                   vbTab & "                ,Cargo.nmCargo" & vbNewLine & _
                   vbTab & "                ,Cargo.tpCargo" & vbNewLine & _
                   vbTab & "                ,Cargo.cdGrupoCboCargo" & vbNewLine & _
                   vbTab & "                ,Cargo.CdCboCargo" & vbNewLine & _
                   vbTab & "                ,Funcionario.cdEscalaTrabalho" & vbNewLine & _
                   vbTab & "                ,Pessoa.NrIdentidade" & vbNewLine & _
                   vbTab & "                ,Pessoa.NrPis" & vbNewLine & _
                   vbTab & "                ,Pessoa.NrCI" & vbNewLine & _
                   vbTab & "                ,Pessoa.nmPessoa" & vbNewLine & _
                   vbTab & "                ,Pessoa.cdPessoa" & vbNewLine & _
                   vbTab & "                ,Pessoa.nmOrgaoIdentidade" & vbNewLine & _
                   vbTab & "                ,Pessoa.sgEstadoIdentidade" & vbNewLine & _
                   vbTab & "                ,Pessoa.NrTituloEleitoral" & vbNewLine & _
                   vbTab & "                ,Pessoa.CdEstadoCivil" & vbNewLine & _
                   vbTab & "                ,Pessoa.TpSexo" & vbNewLine & _
                   vbTab & "                ,Pessoa.nmMae" & vbNewLine & _
                   vbTab & "                ,Pessoa.nmPai" & vbNewLine & _
                   vbTab & "                ,Pessoa.cdLogradouro" & vbNewLine & _
                   vbTab & "                ,Pessoa.dtNascimento" & vbNewLine & _
                   vbTab & "                ,Pessoa.cdPais" & vbNewLine & _
                   vbTab & "                ,Pessoa.cdUF" & vbNewLine & _
                   vbTab & "                ,Pessoa.cdMunicipio" & vbNewLine & _
                   vbTab & "                ,Pessoa.nrSegmento" & vbNewLine & _
                   vbTab & "                ,Pessoa.NrEndereco" & vbNewLine & _
                   vbTab & "                ,Pessoa.DsComplLogradouro" & vbNewLine & _
                   vbTab & "                ,Pessoa.nrDDD" & vbNewLine & _
                   vbTab & "                ,Pessoa.NrFone" & vbNewLine & _
                   vbTab & "                ,Pessoa.nrZonaEleitoral" & vbNewLine & _
                   vbTab & "                ,Funcionario.NrBancoContaCorrente" & vbNewLine & _
                   vbTab & "                ,Funcionario.NrAgenciaContaCorrente" & vbNewLine & _
                   vbTab & "                ,Funcionario.NrContaCorrente" & vbNewLine & _
                   vbTab & "                ,Funcionario.cdTipoContaCorrente" & vbNewLine & _
                   vbTab & "                ,Funcionario.dgContaCorrente" & vbNewLine & _
                   vbTab & "                ,Pessoa.nrCarteiraProf" & vbNewLine & _
                   vbTab & "                ,funcionario.dtAposentadoria" & vbNewLine & _
                   vbTab & "                ,pessoa.nrCelular "

            ' The INTO clause sits between the select list and FROM, and only on the first pass,
            ' where it creates the table the later INSERTs fill.
            If II = 1 Then
                fsql = fsql & " INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento & " "
            End If

            ' Keeps employees whose lotação belongs to the selected organograma and whose cdLocal
            ' is positive. An employee also needs either no calculated rescission date or one on
            ' or after dtDe, or the same for dtRescisao. funSQLSelecao appends the remaining
            ' screen selection for glfTabelaWork.
            fsql = fsql & _
                   "FROM Funcionario, Pessoa, Lotacao, LOCAL, Cargo" & vbNewLine & _
                   "                WHERE Funcionario.CdPessoa = Pessoa.CdPessoa" & vbNewLine & _
                   "                " & vbTab & "AND Funcionario.CdLocal = Lotacao.cdLocal" & vbNewLine & _
                   "                " & vbTab & "AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & vbNewLine & _
                   "                " & vbTab & "AND Funcionario.CdLocal > 0" & vbNewLine & _
                   "                " & vbTab & "AND Funcionario.CdLocal = LOCAL.cdLocal" & vbNewLine & _
                   "                " & vbTab & "AND Funcionario.cdCargo = Cargo.cdCargo" & vbNewLine & _
                   "                " & vbTab & "AND ((dtCalcRescisao IS NULL OR dtCalcRescisao >= '" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "')" & vbNewLine & _
                   "                " & vbTab & vbTab & "OR (dtRescisao IS NULL OR dtRescisao >= '" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "')) " & vbNewLine & _
                   "                " & vbTab & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario) & vbNewLine & _
                   "                ORDER BY Funcionario.cdmatricula,Funcionario.sqContrato"

            If glfTabelaWork <> "Funcionario" Then
                fsql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, fsql)
            End If

            ' A failed statement ends the method with glfCancela still 0, which sbbButtonBar_Grava
            ' reports as an error.
            If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Function 'Retorna falso caso a transação falhe
            End If

        Next II

        ' Switches back to the current company after the loop. The gathered rows are then read
        ' through the work database connection, where the WorkAgr table lives.
        modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)

        ' Ordering by company, matrícula and contract groups each company's contracts together in
        ' the file.
        fsql = "SELECT * FROM " & glfTabelaWorkAgrupamento & " ORDER BY cdEmpresa, cdmatricula, sqContrato"

        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpProcesso) Then
            Exit Function 'Retorna falso caso a transação falhe
        End If

        'HABILITA AS VARIAVEIS DE CONTROLE
        cmdCancelaProcesso.Enabled = True

        'INICIAR PROCESSO
        pnlAviso.Caption = "Aguarde... Gerando cadastro de pessoal..."
        ' Reset just before the loop so a cancel left over from an earlier step doesn't stop this
        ' one.
        glfCancela = 0
        Try
            Do While Not snpProcesso.EOF 'inicia o laço do processo

                If glfCancela <> 0 Then
                    Exit Do
                End If

                ' DoEvents6 lets cmdCancelaProcesso_Click and Form_KeyDown run between rows. They
                ' set glfCancela, which the check above reads on the next pass.
                VB6Methods.DoEvents6()

                '4  -NOME DA EMPRESA/ORGÃO PÚBLICO/FUNDO
                glfNome = UCase(Trim(Left(txtnmRemessa.Text, 4)))
                ' The line opens with the first four characters of the unit code, trimmed,
                ' upper-cased and right-padded. For example, "p05" becomes "P05 ".
                glfRegistro = glfNome & Space(4 - VB6Methods.Len6(Mid(glfNome, 1, 4)))

                '80 -Nome do Servidor
                glfNome = ""
                ' In this record, empty text fields are filled with the digit 0 rather than with
                ' spaces. A name has its accents removed and is cut to 80 characters, then the
                ' Space call pads it to exactly 80. "Silva" becomes SILVA followed by 75 spaces.
                If Trim(snpProcesso("NmPessoa").Value) <> "" Then
                    glfNome = funTiraAcentuacao(snpProcesso("NmPessoa").Value)
                    glfNome = UCase(Trim(Left(glfNome, 80)))
                    glfRegistro = glfRegistro & glfNome & Space(80 - VB6Methods.Len6(Mid(glfNome, 1, 80)))
                Else
                    glfRegistro = glfRegistro & VB6Methods.String6(80, "0")
                End If

                '1  -Sexo Masc/Fem
                If Trim(snpProcesso("tpSexo").Value) <> "" Then
                    ' Sex is the first character of tpSexo in upper case, or '0' when the field is
                    ' blank.
                    glfRegistro = glfRegistro & UCase(Trim(Left(snpProcesso("tpSexo").Value, 1)))
                Else
                    glfRegistro = glfRegistro & "0"
                End If

                '80 -Nome e Prenome da mãe
                glfNome = ""
                ' Mother's and father's names follow the same rule as the employee name: 80 zeros
                ' when blank, otherwise 80 characters with accents removed, upper-cased and
                ' padded.
                If Trim(snpProcesso("nmMae").Value) = "" Then
                    glfRegistro = glfRegistro & VB6Methods.String6(80, "0")
                Else
                    glfNome = funTiraAcentuacao(snpProcesso("nmMae").Value)
                    glfNome = UCase(Trim(Left(glfNome, 80)))
                    glfRegistro = glfRegistro & glfNome & Space(80 - VB6Methods.Len6(Mid(glfNome, 1, 80)))
                End If

                '80 -Nome e Prenome do pai
                glfNome = ""
                If Trim(snpProcesso("nmPai").Value) = "" Then
                    glfRegistro = glfRegistro & VB6Methods.String6(80, "0")
                Else
                    glfNome = funTiraAcentuacao(snpProcesso("nmPai").Value)
                    glfNome = UCase(Trim(Left(glfNome, 80)))
                    glfRegistro = glfRegistro & glfNome & Space(80 - VB6Methods.Len6(Mid(glfNome, 1, 80)))
                End If

                ' 11 -CPF
                glfRegistro = glfRegistro & Trim(VB6Methods.Format6(VB6Methods.Format6(snpProcesso("nrCPF").Value, "00000000000"), "@@@@@@@@@@@"))

                '15 -Número da Identidade
                glfStringAuxili = ""
                ' Only the digits of the identity number are kept, then left-padded to 15. For
                ' example, "12.345.678-9" gives "123456789" and then "000000123456789". A blank
                ' value gives 15 zeros.
                If Trim(snpProcesso("NrIdentidade").Value) <> "" Then
                    For I = 1 To VB6Methods.Len6(snpProcesso("NrIdentidade").Value)
                        If VB6Methods.IsNumeric6(Mid(snpProcesso("NrIdentidade").Value, I, 1)) Then
                            glfStringAuxili = glfStringAuxili & Mid(snpProcesso("NrIdentidade").Value, I, 1)
                        End If
                    Next I
                    glfRegistro = glfRegistro & VB6Methods.Format6(glfStringAuxili, "000000000000000")
                Else
                    glfRegistro = glfRegistro & VB6Methods.String6(15, "0")
                End If

                '10 -Orgão Emissor identidade - sigla
                If snpProcesso("nmOrgaoIdentidade").Value = "" Then
                    ' A blank issuing body gives ten zeros. Otherwise the first ten characters are
                    ' upper-cased and right-padded, with no accent removal.
                    glfRegistro = glfRegistro & VB6Methods.String6(10, "0")
                Else
                    glfNome = ""
                    glfNome = UCase(Trim(Left(snpProcesso("nmOrgaoIdentidade").Value, 10)))
                    glfRegistro = glfRegistro & glfNome & Space(10 - VB6Methods.Len6(Mid(glfNome, 1, 10)))
                End If

                ' 3 -Número do Banco
                glfRegistro = glfRegistro & VB6Methods.Format6(VB6Methods.Format6(Trim(snpProcesso("NrbancoContaCorrente").Value), "000"), "@@@")

                '6  -Número da Agência Crédito
                If modComum.IsNullOrZero(snpProcesso("NrAgenciaContaCorrente").Value) Then
                    glfRegistro = glfRegistro & VB6Methods.String6(6, "0")
                Else
                    glfNome = ""
                    glfNome = UCase(Trim(Left(snpProcesso("NrAgenciaContaCorrente").Value, 6)))
                    glfRegistro = glfRegistro & glfNome & Space(6 - VB6Methods.Len6(Mid(glfNome, 1, 6)))
                End If

                '12  -Número da Conta Corrente
                glfConcatena = ""
                ' The account and its check digit are joined after Val, which drops leading zeros,
                ' and each part is skipped when it is zero. Account "00123" with digit "4" gives
                ' "1234" and eight spaces. With digit "0" it gives "123" and nine spaces. When
                ' both parts are zero the field is 12 zeros.
                If Val(snpProcesso("NrContaCorrente").Value) <> 0 Then
                    glfConcatena = Trim(Trim(Val(snpProcesso("NrContaCorrente").Value)))
                End If

                If Val(snpProcesso("dgContaCorrente").Value) <> 0 Then
                    glfConcatena = glfConcatena & Trim(Trim(Val(snpProcesso("dgContaCorrente").Value)))
                End If

                If glfConcatena = "" Then
                    glfRegistro = glfRegistro & VB6Methods.String6(12, "0")
                Else
                    glfNome = ""
                    glfNome = glfConcatena
                    glfNome = UCase(Left(glfNome, 12))
                    glfRegistro = glfRegistro & glfNome & Space(12 - VB6Methods.Len6(Mid(glfNome, 1, 12)))
                End If

                ' 8 -Data de nascimento
                If IsNull(snpProcesso("DtNascimento").Value) Then
                    ' A null birth date gives eight zeros; otherwise the date is written as
                    ' yyyymmdd.
                    glfRegistro = glfRegistro & VB6Methods.String6(8, "0")
                Else
                    glfRegistro = glfRegistro & Trim(VB6Methods.Format6(snpProcesso("DtNascimento").Value, "yyyymmdd"))
                End If

                ' 1- Grau de Instrução
                fsql = "SELECT " & vbNewLine & _
                       "                        CD_GRAU_INSTRUCAO_TC" & vbNewLine & _
                       "                    FROM EventoFuncional, LANVILIX_GRAU_INSTRUCAO" & vbNewLine & _
                       "                    WHERE EventoFuncional.cdPessoa = " & snpProcesso("cdPessoa").Value & vbNewLine & _
                       "                    " & vbTab & "AND EventoFuncional.cdEvento = LANVILIX_GRAU_INSTRUCAO.CD_EVENTO" & vbNewLine & _
                       "                    " & vbTab & "AND EventoFuncional.cdOcorrencia = LANVILIX_GRAU_INSTRUCAO.CD_OCORRENCIA"

                ' The schooling grade comes from the person's EventoFuncional rows mapped through
                ' LANVILIX_GRAU_INSTRUCAO by event and occurrence. Only the first row's first
                ' character is written, and no row gives '0'. The cursor is opened once per
                ' employee.
                If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpTabWork) Then
                    Exit Function
                End If

                Try
                    If Not snpTabWork.EOF Then
                        glfRegistro = glfRegistro & UCase(Trim(Left(snpTabWork("CD_GRAU_INSTRUCAO_TC").Value, 1)))
                    Else
                        glfRegistro = glfRegistro & VB6Methods.String6(1, "0")
                    End If
                Finally
                    snpTabWork.Close()
                End Try

                '12 -Título de Eleitor
                If VB6VariantMethods.IsNull6(snpProcesso("NrTituloEleitoral").Value) OrElse snpProcesso("NrTituloEleitoral").Value = 0 Then
                    ' A null or zero voter registration gives 12 zeros. Otherwise the value is cut
                    ' to 12 characters and right-padded with spaces.
                    glfRegistro = glfRegistro & VB6Methods.String6(12, "0")
                Else
                    glfNome = ""
                    glfNome = UCase(Trim(Left(snpProcesso("NrTituloEleitoral").Value, 12)))
                    glfRegistro = glfRegistro & glfNome & Space(12 - VB6Methods.Len6(Mid(glfNome, 1, 12)))
                End If

                '3  -Zona Eleitoral
                glfRegistro = glfRegistro & VB6Methods.Format6(VB6Methods.Format6(Trim(snpProcesso("nrZonaEleitoral").Value), "000"), "@@@")

                '255 -Endereço Completo
                If snpProcesso("cdLogradouro").Value = 0 Then
                    ' A cdLogradouro of 0 means the person has no street entry, so the free-text
                    ' dsEndereco from ENDERECOPESSOA is used. Otherwise the street name comes from
                    ' LOGRADOURO. Both queries name the result "logradouro", so the code below
                    ' reads either one the same way.
                    fsql = "SELECT dsEndereco as logradouro FROM ENDERECOPESSOA WHERE CDPESSOA = " & snpProcesso("cdPessoa").Value
                Else
                    fsql = "SELECT nmLogradouro as logradouro FROM LOGRADOURO WHERE cdLogradouro = " & snpProcesso("cdLogradouro").Value
                End If

                If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpEndereco) Then
                    Exit Function 'Retorna falso caso a transação falhe
                End If

                Try
                    ' No address row and a blank address both give 255 zeros. Otherwise the
                    ' address is cut to 255 characters and padded.
                    If Not snpEndereco.EOF Then
                        If IsNullOrSpace(snpEndereco("logradouro").Value) Then
                            glfRegistro = glfRegistro & VB6Methods.String6(255, "0")
                        Else
                            glfNome = ""
                            glfNome = UCase(Trim(Left(snpEndereco("logradouro").Value, 255)))
                            glfRegistro = glfRegistro & glfNome & Space(255 - VB6Methods.Len6(Mid(glfNome, 1, 255)))
                        End If
                    Else
                        glfRegistro = glfRegistro & VB6Methods.String6(255, "0")
                    End If
                Finally
                    snpEndereco.Close()
                End Try

                ' 5-NÚMERO DO ENDEREÇO
                If VB6Methods.Len6(Trim(snpProcesso("NrEndereco").Value)) > 5 Then
                    ' A house number longer than five characters is cut to its first five; a
                    ' shorter one is left-padded with zeros. "123456" becomes "12345" and "12"
                    ' becomes "00012".
                    glbItemSelect = VB6Methods.Format6(Left(Trim(Trim(snpProcesso("NrEndereco").Value)), 5), "00000")
                    glfRegistro = glfRegistro & glbItemSelect
                Else
                    glfRegistro = glfRegistro & VB6Methods.Format6(snpProcesso("NrEndereco").Value, "00000")
                End If

                '10  -COMPLEMENTO DO ENDEREÇO
                If IsNullOrSpace(snpProcesso("DsComplLogradouro").Value) Then
                    ' The complement has its accents removed and is cut to ten characters; when
                    ' blank the field is ten zeros.
                    glfRegistro = glfRegistro & VB6Methods.String6(10, "0")
                Else
                    glfNome = ""
                    glfNome = funTiraAcentuacao(snpProcesso("DsComplLogradouro").Value)
                    glfNome = UCase(Trim(Left(glfNome, 10)))
                    glfRegistro = glfRegistro & glfNome & Space(10 - VB6Methods.Len6(Mid(glfNome, 1, 10)))
                End If

                '40  -BAIRRO DO ENDEREÇO
                fsql = "SELECT nmBairro" & vbNewLine & _
                       "                    FROM ENDERECOPESSOA, Bairro" & vbNewLine & _
                       "                    WHERE ENDERECOPESSOA.CdPessoa = " & snpProcesso("cdPessoa").Value & vbNewLine & _
                       "                    " & vbTab & "AND ENDERECOPESSOA.cdBairro = Bairro.cdBairro"

                ' The bairro comes from the person's ENDERECOPESSOA row joined to Bairro. No row
                ' or a blank name gives 40 zeros.
                If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpBairro) Then
                    Exit Function 'Retorna falso caso a transação falhe
                End If

                Try
                    If Not snpBairro.EOF Then
                        If IsNullOrSpace(snpBairro("nmBairro").Value) Then
                            glfRegistro = glfRegistro & VB6Methods.String6(40, "0")
                        Else
                            glfNome = ""
                            glfNome = funTiraAcentuacao(snpBairro("nmBairro").Value)
                            glfNome = UCase(Trim(Left(snpBairro("nmBairro").Value, 40)))
                            glfRegistro = glfRegistro & glfNome & Space(40 - VB6Methods.Len6(Mid(glfNome, 1, 40)))
                        End If
                    Else
                        glfRegistro = glfRegistro & VB6Methods.String6(40, "0")
                    End If
                Finally
                    snpBairro.Close()
                End Try

                '8  -CEP
                fsql = "SELECT CdCep FROM ENDERECOPESSOA WHERE ENDERECOPESSOA.CdPessoa = " & snpProcesso("cdPessoa").Value

                ' The CEP is read from ENDERECOPESSOA on its own, reusing snpEndereco after the
                ' previous Finally closed it.
                If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpEndereco) Then
                    Exit Function 'Retorna falso caso a transação falhe
                End If

                Try
                    If Not snpEndereco.EOF Then
                        ' A null or zero CEP gives eight zeros. Otherwise it is left-padded to
                        ' eight digits, so 2345678 becomes "02345678".
                        If VB6VariantMethods.IsNull6(snpEndereco("cdCep").Value) OrElse snpEndereco("cdCep").Value = 0 Then
                            glfRegistro = glfRegistro & VB6Methods.String6(8, "0")
                        Else
                            glfRegistro = glfRegistro & VB6Methods.Format6(VB6Methods.Format6(Trim(snpEndereco("cdCep").Value), "00000000"), "@@@@@@@@")
                        End If
                    Else
                        glfRegistro = glfRegistro & VB6Methods.String6(8, "0")
                    End If
                Finally
                    snpEndereco.Close()
                End Try

                '40  -MUNICIPIO
                fsql = "SELECT nmMunicipio" & vbNewLine & _
                       "                    FROM Municipio" & vbNewLine & _
                       "                    WHERE Municipio.cdMunicipio = " & snpProcesso("cdMunicipio").Value & vbNewLine & _
                       "                    " & vbTab & "AND Municipio.cdUF = " & snpProcesso("cdUF").Value & vbNewLine & _
                       "                    " & vbTab & "AND Municipio.cdPais = " & snpProcesso("cdPais").Value

                ' The município is matched on municipality, UF and country codes together. No row
                ' or a blank name gives 40 zeros.
                If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpEndereco) Then
                    Exit Function 'Retorna falso caso a transação falhe
                End If

                Try
                    If Not snpEndereco.EOF Then
                        If IsNullOrSpace(snpEndereco("nmMunicipio").Value) Then
                            glfRegistro = glfRegistro & VB6Methods.String6(40, "0")
                        Else
                            glfNome = ""
                            glfNome = UCase(Trim(Left(snpEndereco("nmMunicipio").Value, 40)))
                            glfRegistro = glfRegistro & glfNome & Space(40 - VB6Methods.Len6(Mid(glfNome, 1, 40)))
                        End If
                    Else
                        glfRegistro = glfRegistro & VB6Methods.String6(40, "0")
                    End If
                Finally
                    snpEndereco.Close()
                End Try

                '2  -ESTADO
                fsql = "SELECT sgUF FROM UnidadeFederacao WHERE UnidadeFederacao.cdUF = " & snpProcesso("cdUF").Value

                ' The state abbreviation comes from UnidadeFederacao by cdUF and takes two
                ' characters, or two zeros when missing.
                If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpEndereco) Then
                    Exit Function 'Retorna falso caso a transação falhe
                End If

                Try
                    If Not snpEndereco.EOF Then
                        If IsNullOrSpace(snpEndereco("sgUF").Value) Then
                            glfRegistro = glfRegistro & VB6Methods.String6(2, "0")
                        Else
                            glfNome = ""
                            glfNome = UCase(Trim(Left(snpEndereco("sgUF").Value, 2)))
                            glfRegistro = glfRegistro & glfNome & Space(2 - VB6Methods.Len6(Mid(glfNome, 1, 2)))
                        End If
                    Else
                        glfRegistro = glfRegistro & VB6Methods.String6(2, "0")
                    End If
                Finally
                    snpEndereco.Close()
                End Try

                ' 10 -Número do Telefone (com DDD)
                glfNome = Trim(Val(snpProcesso("NrDDD").Value)) & Trim(Val(snpProcesso("NrFone").Value))

                ' DDD and number are passed through Val and joined. DDD 21 with number 2345678
                ' gives "212345678", written as "0212345678". DDD 11 with a nine-digit number
                ' gives 11 digits, more than ten, so the field becomes ten zeros.
                glfNome = Replace(glfNome, " ", "")
                If VB6Methods.Len6(Trim(glfNome)) > 10 Then
                    glbItemSelect = VB6Methods.Format6(0, "0000000000")
                    glfRegistro = glfRegistro & glbItemSelect
                Else
                    glfRegistro = glfRegistro & VB6Methods.Format6(glfNome, "0000000000")
                End If

                '10  -número do celular
                glfNome = Val(snpProcesso("nrCelular").Value)

                ' Val reads digits only up to the first character that can't be part of a number.
                ' A result longer than ten characters gives ten zeros; otherwise it is left-padded
                ' to ten.
                If VB6Methods.Len6(Trim(glfNome)) > 10 Then
                    glbItemSelect = VB6Methods.Format6(0, "0000000000")
                    glfRegistro = glfRegistro & glbItemSelect
                Else
                    glfRegistro = glfRegistro & VB6Methods.Format6(glfNome, "0000000000")
                End If

                '10  -Carteira profissional
                If IsNullOrSpace(snpProcesso("nrCarteiraProf").Value) Then
                    ' A blank work card number gives ten zeros.
                    glfRegistro = glfRegistro & VB6Methods.String6(10, "0")
                Else
                    ' The spaces are removed and the rest passes through Val, using glfCodEmpresa
                    ' as scratch, then the result is left-padded to ten digits. "12 345" becomes
                    ' 12345 and then "0000012345".
                    glfNome = "" : glfCodEmpresa = ""
                    glfNome = snpProcesso("nrCarteiraProf").Value
                    glfNome = Replace(glfNome, " ", "")
                    glfCodEmpresa = glfCodEmpresa & Val(glfNome)
                    glfRegistro = glfRegistro & VB6Methods.Format6(Trim(glfCodEmpresa), "0000000000")
                End If

                '10 -ZERADAS
                glfRegistro = glfRegistro & VB6Methods.String6(10, "0")

                '8  -Data de admissão do empregado na empresa
                If IsNull(snpProcesso("dtAdmissao").Value) Then
                    ' A null admission date gives eight zeros; otherwise it is written as
                    ' yyyymmdd.
                    glfRegistro = glfRegistro & VB6Methods.String6(8, "0")
                Else
                    glfRegistro = glfRegistro & Trim(VB6Methods.Format6(snpProcesso("dtAdmissao").Value, "yyyymmdd"))
                End If

                '20 -CHAVE FUNCIONAL - COMPOSTA POR CDEMPRESA, MATRICULA E CONTRATO
                glfRegistro = glfRegistro & VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000") & VB6Methods.Format6(snpProcesso("cdMatricula").Value, "00000000000000") & VB6Methods.Format6(snpProcesso("sqContrato").Value, "00")

                '2  -SITUAÇÃO FUNCIONAL
                glbItemSelect = funidSituacaoFuncional(snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value, snpProcesso("cdEmpresa").Value, VB6Methods.CDate6("01/" & Month(dadosSelecaoFuncionario.dtAte) & "/" & Year(dadosSelecaoFuncionario.dtAte)))
                ' funidSituacaoFuncional receives matrícula, contract, company and the first day
                ' of dtAte's month, built from "01/", the month and the year and parsed by CDate6.
                ' The result is written as two digits, so 3 becomes "03".
                glfRegistro = glfRegistro & VB6Methods.Format6(glbItemSelect, "00")

                '30  -NOME DO CARGO
                If IsNullOrSpace(snpProcesso("nmCargo").Value) Then
                    ' The cargo name is cut to 30 characters and padded, or written as 30 zeros
                    ' when blank. Unlike the person names, it does not go through accent removal.
                    glfRegistro = glfRegistro & VB6Methods.String6(30, "0")
                Else
                    glfNome = ""
                    glfNome = UCase(Trim(Left(snpProcesso("nmCargo").Value, 30)))
                    glfRegistro = glfRegistro & glfNome & Space(30 - VB6Methods.Len6(Mid(glfNome, 1, 30)))
                End If

                '30 Zeradas --> substituição por adicionais
                glfRegistro = glfRegistro & VB6Methods.String6(30, "0")

                '4  -UNIDADE DE LOTAÇÃO
                glfNome = UCase(Trim(Left(txtnmRemessa.Text, 4)))
                ' The unidade de lotação field repeats the same four-character unit code that
                ' opens the line.
                glfRegistro = glfRegistro & glfNome & Space(4 - VB6Methods.Len6(Mid(glfNome, 1, 4)))

                'Data de nomeaçao/ingressao.
                fsql = "SELECT dtInicio" & vbNewLine & _
                       "                    FROM HistoricoCedencia" & vbNewLine & _
                       "                    WHERE cdMatricula = " & snpProcesso("cdMatricula").Value & vbNewLine & _
                       "                    " & vbTab & "AND sqContrato = " & snpProcesso("sqContrato").Value & vbNewLine & _
                       "                    " & vbTab & "AND ((DtInicio BETWEEN '" & VB6Methods.Format6(mskDtCompetenciaDe.FormattedText, "mm/dd/yyyy") & "' AND '" & VB6Methods.Format6(mskDtCompetenciaAte.FormattedText, "mm/dd/yyyy") & "')" & vbNewLine & _
                       "                    " & vbTab & vbTab & "    OR ((DtFim BETWEEN '" & VB6Methods.Format6(mskDtCompetenciaDe.FormattedText, "mm/dd/yyyy") & "' AND '" & VB6Methods.Format6(mskDtCompetenciaAte.FormattedText, "mm/dd/yyyy") & "')" & vbNewLine & _
                       "                    " & vbTab & vbTab & vbTab & "AND DtInicio <= '" & VB6Methods.Format6(mskDtCompetenciaAte.FormattedText, "mm/dd/yyyy") & "'" & vbNewLine & _
                       "                    " & vbTab & vbTab & vbTab & "OR (DtFim > '" & VB6Methods.Format6(mskDtCompetenciaAte.FormattedText, "mm/dd/yyyy") & "' AND DtInicio <= '" & VB6Methods.Format6(mskDtCompetenciaAte.FormattedText, "mm/dd/yyyy") & "')))"

                ' The ingress date is the dtInicio of a HistoricoCedencia row for this matrícula
                ' and contract. The row must start inside the period typed in mskDtCompetenciaDe
                ' and mskDtCompetenciaAte, end inside it, or still be running after it while
                ' having started by its end. The masks are used here, not dadosSelecaoFuncionario.
                If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpCedencia) Then
                    Exit Function 'Retorna falso caso a transação falhe
                End If

                Try
                    ' Only the first matching row is used. With no match, the ingress date is
                    ' eight zeros.
                    If snpCedencia.EOF Then
                        glfRegistro = glfRegistro & VB6Methods.String6(8, "0") 'Data de Ingreso
                    Else
                        glfRegistro = glfRegistro & Trim(VB6Methods.Format6(snpCedencia("dtInicio").Value, "yyyymmdd")) 'Data de Ingreso
                    End If
                Finally
                    snpCedencia.Close()
                End Try

                '8  -Data de aposentadoria
                If IsNull(snpProcesso("dtAposentadoria").Value) Then
                    ' A null retirement date gives eight zeros; otherwise it is written as
                    ' yyyymmdd. This is the last field of the line.
                    glfRegistro = glfRegistro & VB6Methods.String6(8, "0")
                Else
                    glfRegistro = glfRegistro & Trim(VB6Methods.Format6(snpProcesso("dtAposentadoria").Value, "yyyymmdd"))
                End If

                ' Counts written lines; the counter is reset at the start of each generator.
                glfRegProcesso = glfRegProcesso + 1

                'Grava o registro do Processo
                VB6FileMethods.FilePrintLine6(1, glfRegistro)

                snpProcesso.MoveNext()

            Loop
        Finally
            snpProcesso.Close()
        End Try

        ' Closes SERV.TXT before the WorkAgr table is dropped. If the loop was cancelled, the
        ' lines written so far stay in the file.
        VB6FileMethods.FileClose6(1)

        ' Drops the WorkAgr table through the work database connection, the same connection used
        ' to read it.
        SULibrary.modSUSQL.supCreateRecordset("DROP TABLE " & glfTabelaWorkAgrupamento, 128, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma)

        'INDICA CONCLUSÃO DA TRANSAÇÃO
        glfCancela = -1

    End Function

    ''' <summary>
    ''' Writes CCHEQUE.TXT: one line per payroll entry of calculation types 6, 9 and 10, with each
    ''' verba translated through the LANVILIX_VERBA_EMPRESA mapping in force at the entry's competence.
    ''' </summary>
    Private Function GeraFolhaMensal() As Short

        ' All companies' payroll entries are first gathered into one WorkAgr table, then written
        ' in a single pass ordered by company, competence, matrícula, contract, category sequence
        ' and verba.
        Dim fsql As String
        Dim snpTabWork As VBLibrary.DAORecordset
        Dim glfTpFGTS() As Short
        Dim glfMatriculaSefip() As Short
        Dim I As Short
        Dim glfTabelaWorkAgrupamento As String = ""

        pnlAviso.Caption = "Consultando lançamentos da folha de pagamento..."
        pnlAviso.Refresh()

        'INICIALIZAÇÃO DAS VARIAVEIS DE ARQUIVO
        glfTxtNomeArq = "CCHEQUE.TXT"
        ' CCHEQUE.TXT is opened, and emptied if it already exists, before the company queries run.
        AbreArquivo(glfTxtNomeArq)

        'INICIALIZAÇÃO DAS VARIAVEIS DE PROCESSO
        glfTotalReg = 0
        glfRegProcesso = 0
        glfChave = ""

        ReDim glfTpFGTS(0)

        'SEFIP GDIP 9
        ReDim Preserve glfTpFGTS(VB6ArrayMethods.UBound6(glfTpFGTS, 1) + 1)
        glfTpFGTS(VB6ArrayMethods.UBound6(glfTpFGTS, 1)) = 9
        'SEFIP GDS 6
        ReDim Preserve glfTpFGTS(VB6ArrayMethods.UBound6(glfTpFGTS, 1) + 1)
        glfTpFGTS(VB6ArrayMethods.UBound6(glfTpFGTS, 1)) = 6
        'SEFIP GDPS 10
        ReDim Preserve glfTpFGTS(VB6ArrayMethods.UBound6(glfTpFGTS, 1) + 1)
        glfTpFGTS(VB6ArrayMethods.UBound6(glfTpFGTS, 1)) = 10
        'SEFIP SELLENOR-13
        Dim glfTpSellenor13() As Short = {0, 1, 2, 3, 4, 5, 0}
        glfTpSellenor13(6) = 9

        ' Slot 1 holds the current company; each LANVILIX_EMPRESA_AGRUPADA row adds one slot after
        ' it, as in GeraCadastroPessoa.
        ReDim glfMatriculaSefip(1)
        glfMatriculaSefip(1) = modComum.glbCdEmpresa

        fsql = "SELECT * FROM LANVILIX_EMPRESA_AGRUPADA"

        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpTabWork) Then
            Exit Function 'Retorna falso caso a transação falhe
        End If

        Do While Not snpTabWork.EOF
            ReDim Preserve glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) + 1)
            glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1)) = snpTabWork("CD_EMPRESA").Value
            snpTabWork.MoveNext()

        Loop
        ' The WorkAgr table name is built once, before the loop, so every pass writes into the
        ' same table.
        glfTabelaWorkAgrupamento = "WorkAgr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

        ' Pass 1 uses the company whose database is already open; later passes switch to the
        ' grouped company first.
        For I = 1 To VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) Step 1

            If I <> 1 Then
                modComum.AbreDatabaseEmpresa(glfMatriculaSefip(I))
            End If

            '# Se nao houver mascara, pega da matriz...
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                ' When no organograma was chosen, the main one found by BuscaOrganogramaPrincipal
                ' is written back into dadosSelecaoFuncionario. It then stays set for the other
                ' companies and for later generators in the same run.
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' The larger of the two levels decides the header depth. Totalling level 2 with
            ' page-break level 3 gives 3.
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            glfTamanhoMascara = 0
            If glfNivelCabecalho > 0 Then
                ' The mask length comes from the lotação text for that level, built by
                ' modGPLIB.Monta_Lotacao.
                glfTamanhoMascara = VB6Methods.Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
            End If

            glfTabelaWork = "Funcionario"

            ' A work table replaces Funcionario when dtAte's month and year differ from
            ' glbDtRef's, or when the selection asks for cedência or função. Form_Load sets
            ' inFuncao to -1, so by default every pass builds one.
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The work table lives in the work database and gets the six-digit Timer6 value in
                ' its name.
                glfTabelaWork = modComum.NomeDatabaseGPWork & ".DBO.Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            fsql = ""

            ' Later companies append with INSERT INTO, and this column list must keep the same
            ' order as the SELECT list below, which pass 1 used to create the table with SELECT
            ' ... INTO.
            If I <> 1 Then
                fsql = fsql & "INSERT INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento & "([CDEMPRESA],[TPCALCULO],[CDMATRICULA],[SQCONTRATO],[VLMENSAL],[DTCOMPETENCIA],[CPF],[CDVERBA],[DSVERBA],[CDVERBAPARA],[INRETIFICACAO],[SQCATEGORIA],[INSITUACAOFUNCIONAL],[VLCOMPLEMENTO],[QTINTEGRAL],[QTMENSAL],[NMPESSOA],[CDPESSOA],[TPCATEGORIA]" & ")"
            End If

            ' The company code goes in as a literal first column, so the read-back can sort by
            ' company and the key field can carry it.
            fsql = fsql & "Select DISTINCT " & glfMatriculaSefip(I) & " as cdEmpresa, FichaFinanceira.tpcalculo as tpCalculo, "
            fsql = fsql & " Funcionario.cdMatricula, Funcionario.sqContrato, FichaFinanceira.vlmensal, FichaFinanceira.dtCompetencia, pessoa.nrcpf as CPF, "
            fsql = fsql & "  FichaFinanceira.cdVerba As cdVerba, Verba.dsVerba as dsVerba, LANVILIX_VERBA_EMPRESA.CD_VERBA_PARA as cdVerbaPara, inRetificacao, sqCategoria, "
            fsql = fsql & " inSituacaoFuncional, "
            fsql = fsql & " FichaFinanceira.vlcomplemento, FichaFinanceira.qtintegral, FichaFinanceira.qtmensal, "
            fsql = fsql & " Pessoa.nmPessoa, Pessoa.cdPessoa, Verba.TpCategoria "

            ' On pass 1 the INTO clause goes between the select list and FROM, which creates the
            ' WorkAgr table.
            If I = 1 Then
                fsql = fsql & " INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento
            End If

            ' The joins tie each FichaFinanceira entry to its employee, person, lotação and Verba
            ' row, and to the LANVILIX_VERBA_EMPRESA mapping. Only entries with a positive
            ' sqHabilitacao are kept.
            fsql = fsql & " FROM Funcionario, Pessoa , Lotacao, LANVILIX_VERBA_EMPRESA, FichaFinanceira, Verba "
            fsql = fsql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            fsql = fsql & " AND Funcionario.CdLocal = Lotacao.cdLocal "
            fsql = fsql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            fsql = fsql & " AND Funcionario.CdLocal > 0"
            fsql = fsql & " and FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
            fsql = fsql & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
            fsql = fsql & " and  FichaFinanceira.cdVerba = verba.cdverba"
            fsql = fsql & " and FichaFinanceira.cdVerba = LANVILIX_VERBA_EMPRESA.CD_VERBA_PARA"
            ' Entries whose verba category is 'F' are left out.
            fsql = fsql & " and  verba.TpCategoria <> 'F'"
            ' Only calculation types 6, 9 and 10 are read, and the folha-type digit written later
            ' maps exactly these three.
            fsql = fsql & " and  FichaFinanceira.tpcalculo in (6,9,10)"
            fsql = fsql & " and (year(FichaFinanceira.DtCompetencia) between " & Year(dadosSelecaoFuncionario.dtDe) & " and " & Year(dadosSelecaoFuncionario.dtAte)
            fsql = fsql & " and month(FichaFinanceira.DtCompetencia) between " & Month(dadosSelecaoFuncionario.dtDe) & " and " & Month(dadosSelecaoFuncionario.dtAte) & ")"
            fsql = fsql & " and LANVILIX_VERBA_EMPRESA.CD_VERBA_DE = Verba.cdVerba "

            ' Picks the mapping in force for each entry: the LANVILIX_VERBA_EMPRESA row with the
            ' latest DT_COMPETENCIA on or before the entry's own competence. Mappings dated after
            ' the entry are ignored.
            fsql = fsql & " and LANVILIX_VERBA_EMPRESA.DT_COMPETENCIA = (SELECT MAX (DT_COMPETENCIA) FROM LANVILIX_VERBA_EMPRESA WHERE DT_COMPETENCIA <= FICHAFINANCEIRA.dtCompetencia)"
            ' Rows are returned only when this EXISTS subquery finds a FichaFinanceira row for
            ' verba 1013 with a positive vlMensal and positive sqHabilitacao, joined to
            ' Funcionario.
            fsql = fsql & " And Exists(SELECT cdverba FROM fichafinanceira, funcionario WHERE FICHAFINANCEIRA.CDVERBA=1013 and FICHAFINANCEIRA.vlmensal > 0 "
            fsql = fsql & " and FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
            fsql = fsql & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0)"

            ' An employee passes if either dtCalcRescisao or dtRescisao is null or falls on or
            ' after dtDe. This statement uses #...# date literals.
            fsql = fsql & " and ((dtCalcRescisao is null or dtCalcRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#)"
            fsql = fsql & " or (dtRescisao is null or dtRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#))"
            ' funSQLSelecao appends the rest of the screen selection for the table named in
            ' glfTabelaWork.
            fsql = fsql & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

            ' The finished statement is rewritten by subTabWorkFuncionarioSubstituicao only when a
            ' work table replaced Funcionario.
            If glfTabelaWork <> "Funcionario" Then
                fsql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, fsql)
            End If

            ' When a company's statement fails, the method switches back to the current company
            ' before leaving. glfCancela is still 0, so sbbButtonBar_Grava reports an error.
            If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma, snpProcesso) Then
                modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)
                Exit Function 'Retorna falso caso a transação falhe
            End If

        Next I

        modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)
        ' The gathered rows are read through the work database connection, where the WorkAgr table
        ' was created.
        fsql = "SELECT * FROM " & glfTabelaWorkAgrupamento & " ORDER BY cdEmpresa, DtCompetencia, cdmatricula, sqContrato, sqCategoria, cdVerba"

        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpProcesso) Then
            Exit Function 'Retorna falso caso a transação falhe
        End If

        Try
            pnlAviso.Caption = "Aguarde...Gerando Lançamentos da Folha de Pagamento "
            pnlAviso.Refresh()

            ' Reset just before the loop so an earlier cancel doesn't stop this pass.
            glfCancela = 0
            Do While Not snpProcesso.EOF 'inicia o laço do processo

                If glfCancela <> 0 Then
                    Exit Do
                End If

                ' Lets the cancel button and Form_KeyDown run between lines; the glfCancela check
                ' above reads the result.
                VB6Methods.DoEvents6()

                '4  -UNIDADE DE LOTAÇÃO
                glfRegistro = txtnmRemessa.Text & Space(4 - VB6Methods.Len6(Mid(txtnmRemessa.Text, 1, 4)))

                ' 11 -CPF
                glfRegistro = glfRegistro & VB6Methods.Format6(snpProcesso("CPF").Value, "00000000000")

                ' 1 -TIPO DE VÍNCULO FUNCIONAL ('0' PROVIMENTO OU OUTRA CATEGORIA, '1' DESIGNAÇÃO)
                If snpProcesso("TpCategoria").Value = "P" Or snpProcesso("TpCategoria").Value = "V" Then
                    glfRegistro = glfRegistro & "0"
                ElseIf snpProcesso("TpCategoria").Value = "D" Then
                    glfRegistro = glfRegistro & "1"
                Else
                    glfRegistro = glfRegistro & " "
                End If

                '10  -CÓDIGO DE VERBA DA EMPRESA COM ALINHAMENTO À ESQUERDA
                glfRegistro = glfRegistro & snpProcesso("cdVerba").Value & Space(10 - VB6Methods.Len6(Mid(snpProcesso("cdVerbaPara").Value, 1, 10)))

                ' 80 -DESCRIÇÃO DA VERBA DISPOSTA À ESQUERDA SEM ACENTOS
                glfNome = funTiraAcentuacao(snpProcesso("DsVerba").Value)
                ' The verba description has its accents removed and is padded to 80 characters.
                ' The value that follows is multiplied by 100 and left-padded to ten digits, so
                ' 1234.56 becomes "0000123456".
                glfNome = UCase(Trim(Left(glfNome, 80)))
                glfRegistro = glfRegistro & glfNome & Space(80 - VB6Methods.Len6(Mid(glfNome, 1, 80)))

                ' 10 -VALORES DOS LANÇAMENTOS EM REAL PREENCHENDO COM ZEROS À ESQUERDA.
                glfRegistro = glfRegistro & VB6Methods.Format6(snpProcesso("VlMensal").Value * 100, "0000000000")

                '2  -MÊS DA COMPETENCIA
                glfRegistro = glfRegistro & VB6Methods.Format6(Month(snpProcesso("DtCompetencia").Value), "00")

                '4  -ANO DA COMPETENCIA
                glfRegistro = glfRegistro & VB6Methods.Format6(Year(snpProcesso("DtCompetencia").Value), "0000")

                '1  -TIPO DA FOLHA
                Select Case snpProcesso("tpCalculo").Value
                    ' Folha type digit: tpCalculo 9 writes 0, 6 writes 1 and 10 writes 2. The
                    ' query admits only these three, so exactly one digit is written.
                    Case 9
                        glfRegistro = glfRegistro & "0"
                    Case 6
                        glfRegistro = glfRegistro & "1"
                    Case 10
                        glfRegistro = glfRegistro & "2"
                End Select

                ' The 20-character key is company as four digits, matrícula as 14 and contract as
                ' 2. Company 12, matrícula 345, contract 1 gives "0012" + "00000000000345" + "01".
                ' With every field at its nominal width, the line is 4+11+1+10+80+10+2+4+1+20 =
                ' 143 characters.
                glfRegistro = glfRegistro & VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000") & VB6Methods.Format6(snpProcesso("cdMatricula").Value, "00000000000000") & VB6Methods.Format6(snpProcesso("sqContrato").Value, "00")

                glfRegProcesso = glfRegProcesso + 1

                'Grava o registro do Processo
                VB6FileMethods.FilePrintLine6(1, glfRegistro)

                snpProcesso.MoveNext()

            Loop

        Finally
            ' Closing in Finally releases the shared cursor even if formatting a field throws.
            snpProcesso.Close()
        End Try

        ' The database is switched back again here, after the loop.
        modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)

        ' Marks the pass as finished for sbbButtonBar_Grava. A cancelled loop also reaches this
        ' line and ends the same way.
        glfCancela = -1

        VB6FileMethods.FileClose6(1)

        'EXCLUSÃO DA TABELA TEMPORARIA
        SULibrary.modSUSQL.supCreateRecordset("DROP TABLE " & glfTabelaWorkAgrupamento, 128, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma)

    End Function

    ''' <summary>
    ''' Writes DEPENDENTES.TXT, one line per dependent of each selected employee. It gathers all
    ''' companies into a WorkAgr table first and opens the file only afterwards.
    ''' </summary>
    Private Function GeraDependentes() As Short

        Dim fsql As String
        Dim snpTabWork As VBLibrary.DAORecordset
        Dim glfMatriculaSefip() As Short
        Dim glfCDEmpresas As Short
        Dim glfTabelaWorkAgrupamento As String = ""

        pnlAviso.Caption = "Consultando relação de dependentes..."

        GeraDependentes = 0

        ' Slot 1 is the current company, followed by one slot per LANVILIX_EMPRESA_AGRUPADA row.
        ReDim glfMatriculaSefip(1)
        glfMatriculaSefip(1) = modComum.glbCdEmpresa

        fsql = "SELECT * FROM LANVILIX_EMPRESA_AGRUPADA"

        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpTabWork) Then
            Exit Function 'Retorna falso caso a transação falhe
        End If

        Try
            Do While Not snpTabWork.EOF
                ReDim Preserve glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) + 1)
                glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1)) = snpTabWork("CD_EMPRESA").Value
                snpTabWork.MoveNext()

            Loop
        Finally
            snpTabWork.Close()
        End Try

        glfTabelaWorkAgrupamento = "WorkAgr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

        ' This generator checks glfCancela between companies as well as between written lines.
        glfCancela = 0
        For glfCDEmpresas = 1 To VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) Step 1

            If glfCancela <> 0 Then
                Exit For 'Processo Cancelado
            End If

            VB6Methods.DoEvents6()

            ' Any pass after the first switches to the grouped company before its statement is
            ' built.
            If glfCDEmpresas > 1 Then
                modComum.AbreDatabaseEmpresa(glfMatriculaSefip(glfCDEmpresas))
            End If

            '# Se nao houver mascara, pega da matriz...
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                ' Falls back to the main organograma when none was selected, as in
                ' GeraFolhaMensal, and writes it back into the selection.
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            glfTamanhoMascara = 0
            If glfNivelCabecalho > 0 Then
                glfTamanhoMascara = VB6Methods.Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
            End If

            glfTabelaWork = "Funcionario"

            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                glfTabelaWork = modComum.NomeDatabaseGPWork & ".DBO.Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                ' Builds the work table under the same conditions as the other generators: a
                ' different month than glbDtRef, cedência or função.
                subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            fsql = ""

            ' Later companies append with INSERT INTO, and the column list must match the SELECT
            ' order below. Pass 1 creates the table with SELECT ... INTO.
            If glfCDEmpresas <> 1 Then
                fsql = fsql & "INSERT INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento & "([CDEMPRESA],[cdPessoa],[cdMatricula],[sqContrato],[CPF],[cdPessoaDependente],[DtInicioRelacao],[CdDependente],[CdGrauDependencia],[DtRescisao],[DtAdmissao], [cdGrauParentesco],[nmPessoa],[nrCPFDep],[DtNascimento])"
            End If

            ' Unlike the other queries, this one has no DISTINCT, so each dependent appears once
            ' per matching employee contract.
            fsql = fsql & " Select " & glfMatriculaSefip(glfCDEmpresas) & " as cdEmpresa, "
            fsql = fsql & " PESSOA.cdPessoa , FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, PESSOA.NrCpf as CPF, "
            fsql = fsql & " DEPENDENTE.cdPessoaDependente, DEPENDENTE.DtInicioRelacao, DEPENDENTE.CdDependente, "
            fsql = fsql & " DEPENDENTE.CdGrauDependencia, FUNCIONARIO.DtRescisao, FUNCIONARIO.DtAdmissao, "
            ' Parentage code from LANVILIX_GRAU_DEPENDENCIA, or 0 when the dependency grade has no
            ' mapping.
            fsql = fsql & " COALESCE ((SELECT  LANVILIX_GRAU_DEPENDENCIA.CD_TIPO_PARENTESCO_TC "
            fsql = fsql & " FROM  LANVILIX_GRAU_DEPENDENCIA "
            fsql = fsql & "  WHERE LANVILIX_GRAU_DEPENDENCIA.CD_GRAU_DEPENDENCIA  = DEPENDENTE.CdGrauDependencia), 0) as cdGrauParentesco, "
            ' PESDEP is a second alias of Pessoa that reads the dependent's own name, CPF and
            ' birth date, while PESSOA is the employee.
            fsql = fsql & " PESDEP.nmPessoa, PESDEP.NrCpf AS nrCPFDep, PESDEP.DtNascimento"

            If glfCDEmpresas = 1 Then
                fsql = fsql & " INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento
            End If

            ' No lotação or organograma filter is joined here; the selection comes only from
            ' funSQLSelecao.
            fsql = fsql & " FROM Funcionario, Pessoa , DEPENDENTE , PESSOA PESDEP "

            ' Links each dependent record to its employee's person row and then to that person's
            ' contracts.
            fsql = fsql & " WHERE PESSOA.CdPessoa = DEPENDENTE.CdPessoa "
            fsql = fsql & "   AND PESSOA.CdPessoa = FUNCIONARIO.CdPessoa"
            fsql = fsql & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
            fsql = fsql & " AND PESDEP.CDPESSOA = DEPENDENTE.CDPESSOADEPENDENTE "

            ' Keeps contracts with no rescission or a rescission on or after dtDe.
            fsql = fsql & " AND (Funcionario.dtRescisao >= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy") & "#"
            fsql = fsql & " OR Funcionario.dtRescisao IS NULL )"

            ' Dependents born after dtAte are left out.
            fsql = fsql & " AND PESDEP.DtNascimento <= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "MM/DD/YYYY") & "#"

            fsql = fsql & " ORDER BY CPF, cdMatricula, sqContrato "

            If glfTabelaWork <> "Funcionario" Then
                fsql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, fsql)
            End If

            'CRIAÇÃO DO CURSOR DE PROCESSAMENTO
            If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma, snpProcesso) Then
                modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)
                Exit Function 'Retorna falso caso a transação falhe
            End If

        Next glfCDEmpresas

        modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)

        ' The file name is set and the file opened only after all companies have been gathered,
        ' unlike the other generators.
        glfTxtNomeArq = "DEPENDENTES.TXT"

        pnlAviso.Caption = "Aguarde... Gerando Cadastro de Dependentes... "

        AbreArquivo(glfTxtNomeArq)

        'VAZIA A CONTAGEM
        glfTotalReg = 0

        glfCancela = 0

        ' Ordering by employee CPF first puts all of one person's dependents together across
        ' contracts and companies.
        fsql = "SELECT * FROM " & glfTabelaWorkAgrupamento
        fsql = fsql & " ORDER BY CPF, cdMatricula, sqContrato, cdDependente, cdEmpresa "

        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpProcesso) Then
            'Retorna falso caso a transação falhe
            Exit Function
        End If

        Try
            Do While Not snpProcesso.EOF

                If glfCancela <> 0 Then
                    Exit Do 'Processo Cancelado
                End If

                VB6Methods.DoEvents6()
                ' Counts lines for this file; glfTotalReg is reset just above.
                glfTotalReg = glfTotalReg + 1

                '4  -NOME DA EMPRESA/ORGÃO PÚBLICO/FUNDO
                glfNome = UCase(Trim(Left(txtnmRemessa.Text, 4)))
                ' The line opens with the first four characters of the unit code, upper-cased and
                ' right-padded.
                glfRegistro = glfNome & Space(4 - VB6Methods.Len6(Mid(glfNome, 1, 4)))

                ' 11 -CPF
                glfRegistro = glfRegistro & VB6Methods.Format6(snpProcesso("CPF").Value, "00000000000")

                ' 11 -CPF DEPENDENTE
                glfRegistro = glfRegistro & VB6Methods.Format6(snpProcesso("NrCpfDEP").Value, "00000000000")

                '80 -NOME DO DEPENDENTE
                glfNome = funTiraAcentuacao(snpProcesso("NmPessoa").Value)
                glfNome = LimpaDados(glfNome, 1)
                glfNome = UCase(Trim(Left(glfNome, 80)))
                ' Mid plus Space makes the dependent's name exactly 80 characters. The parentage
                ' code that follows is appended as stored, with no padding, so the 0 from the
                ' COALESCE writes a single '0'.
                glfRegistro = glfRegistro & Mid(glfNome, 1, 80) & Space(80 - VB6Methods.Len6(Mid(glfNome, 1, 80)))

                'GRAU DE PARENTESCO DO DEPENDENTE INFORMAR APENAS OS CÓDIGOS: 01 CASAMENTO / UNIÃO ESTÁVEL 02 FILHO OU ENTEADO 03 PAI / MÃE.
                glfRegistro = glfRegistro & snpProcesso("cdGrauParentesco").Value

                '20 -CHAVE FUNCIONAL - COMPOSTA POR CDEMPRESA, MATRICULA E CONTRATO
                glfRegistro = glfRegistro & VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000") & VB6Methods.Format6(snpProcesso("cdMatricula").Value, "00000000000000") & VB6Methods.Format6(snpProcesso("sqContrato").Value, "00")

                TiraEnter()

                'Grava o registro do Processo
                VB6FileMethods.FilePrintLine6(1, glfRegistro)

                ' MoveNext is the last step, so a cancel ends the loop between two complete lines.
                snpProcesso.MoveNext()

            Loop
        Finally
            snpProcesso.Close()
        End Try
        ' Closes DEPENDENTES.TXT before the WorkAgr table is dropped through the work database
        ' connection.
        VB6FileMethods.FileClose6(1)

        'EXCLUSÃO DAS TABELAS TEMPORARIAS
        SULibrary.modSUSQL.supCreateRecordset("DROP TABLE " & glfTabelaWorkAgrupamento, 128, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma)
        ' Marks the pass as finished, which sbbButtonBar_Grava reads through glfCancela.
        glfCancela = -1

    End Function

    ''' <summary>
    ''' Writes FOLHA.TXT, one line per employee contract, competence and folha type, with gross and
    ''' net amounts from sub-queries. Returns -1 only when the gathered table loads into a
    ''' clsContainer, which sbbButtonBar_Grava tests.
    ''' </summary>
    Private Function GeraFolhaResumo() As Short

        Dim fsql As String
        Dim snpTabWork As VBLibrary.DAORecordset
        Dim glfMatriculaSefip() As Short
        Dim I As Short
        Dim glfTabelaWorkAgrupamento As String = ""

        pnlAviso.Caption = "Consultando resumo da folha de pagamento..."

        'INICIALIZAÇÃO DAS VARIAVEIS DE ARQUIVO
        glfTxtNomeArq = "FOLHA.TXT"

        ' FOLHA.TXT is opened, and emptied if it exists, before the company queries run.
        AbreArquivo(glfTxtNomeArq)

        'INICIALIZAÇÃO DAS VARIAVEIS DE PROCESSO
        glfTotalReg = 0
        glfRegProcesso = 0

        ' The competence range comes from the masked text in mskDtCompetenciaDe and
        ' mskDtCompetenciaAte, not from dadosSelecaoFuncionario. The range is then passed through
        ' funSQLAjustaData in the WHERE clause.
        Dim glfDataCompeDe As Date = VB6Methods.CDate6(mskDtCompetenciaDe.FormattedText)
        Dim glfDataCompeAte As Date = VB6Methods.CDate6(mskDtCompetenciaAte.FormattedText)

        ' Slot 1 is the current company, followed by one slot per grouped company.
        ReDim glfMatriculaSefip(1)
        glfMatriculaSefip(1) = modComum.glbCdEmpresa

        fsql = "SELECT * FROM LANVILIX_EMPRESA_AGRUPADA"

        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpTabWork) Then
            Exit Function 'Retorna falso caso a transação falhe
        End If

        Try
            Do While Not snpTabWork.EOF
                ReDim Preserve glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) + 1)
                glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1)) = snpTabWork("CD_EMPRESA").Value
                snpTabWork.MoveNext()

            Loop
        Finally
            snpTabWork.Close()
        End Try

        glfTabelaWorkAgrupamento = "WorkAgr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

        ' Pass 1 uses the current company; later passes switch database first.
        For I = 1 To VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) Step 1

            If I <> 1 Then
                modComum.AbreDatabaseEmpresa(glfMatriculaSefip(I))
            End If

            '# Se nao houver mascara, pega da matriz...
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            glfTamanhoMascara = 0
            If glfNivelCabecalho > 0 Then
                glfTamanhoMascara = VB6Methods.Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
            End If

            glfTabelaWork = "Funcionario"

            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                glfTabelaWork = modComum.NomeDatabaseGPWork & ".DBO.Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            fsql = ""

            ' Later companies append with an explicit column list. It must match the column order
            ' the SELECT * gives: the inner query's columns first, then the gross and net amounts.
            If I <> 1 Then
                fsql = fsql & "INSERT INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento
                fsql = fsql & "             (Cdunidadeauditada,"
                fsql = fsql & "              Cdempresa,"
                fsql = fsql & "              Dtcompetencia,"
                fsql = fsql & "              Tpcalculo,"
                fsql = fsql & "              Nrcpf,"
                fsql = fsql & "              Cdmatricula,"
                fsql = fsql & "              Sqcontrato,"
                fsql = fsql & "              Cdcargo,"
                fsql = fsql & "              Nmlotacao,"
                fsql = fsql & "              Tipofolha,"
                fsql = fsql & "              Insituacaofuncional,"
                fsql = fsql & "              Insituacaofuncional_tctj,"
                fsql = fsql & "              Vlremuneracaobruta,"
                fsql = fsql & "              Vlremuneracaoliquida) "

            End If

            ' The outer query adds two amounts per grouped row: the sum of vlMensal for verbas
            ' 1155 and 1157 with the same competence, matrícula, contract and calculation type.
            fsql = fsql & "SELECT * "
            fsql = fsql & "         ,(SELECT  sum(vlMensal) FROM FichaFinanceira as ValorBruto "
            fsql = fsql & "         WHERE ValorBruto.dtcompetencia = FichaFinanceira.dtCompetencia"
            fsql = fsql & "         AND ValorBruto.cdmatricula  = FichaFinanceira.cdmatricula "
            fsql = fsql & "         AND ValorBruto.sqContrato  = FichaFinanceira.sqContrato "
            fsql = fsql & "         AND ValorBruto.cdVerba in (1155,1157) "
            fsql = fsql & "         AND ValorBruto.tpCalculo  = FichaFinanceira.tpCalculo)"
            fsql = fsql & "         as vlRemuneracaoBruta "

            ' The net amount is the vlMensal of one row for verba 1013 with the same keys. When no
            ' such row exists, the amount is null.
            fsql = fsql & "         ,(SELECT TOP 1 vlMensal FROM FichaFinanceira as ValorLiquido "
            fsql = fsql & "         WHERE ValorLiquido.dtcompetencia = FichaFinanceira.dtCompetencia"
            fsql = fsql & "         AND ValorLiquido.cdmatricula  = FichaFinanceira.cdmatricula "
            fsql = fsql & "         AND ValorLiquido.sqContrato  = FichaFinanceira.sqContrato "
            fsql = fsql & "         AND ValorLiquido.cdVerba = 1013 "
            fsql = fsql & "         AND ValorLiquido.tpCalculo  = FichaFinanceira.tpCalculo)"
            fsql = fsql & "        AS vlRemuneracaoLiquida "

            ' Pass 1 puts the INTO clause after the outer select list, creating the WorkAgr table
            ' with these columns.
            If I = 1 Then
                fsql = fsql & " INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento
            End If

            fsql = fsql & " FROM ("
            fsql = fsql & "SELECT "
            ' The unit code is stored in every row as a column, passed through funSQLAjustaString.
            fsql = fsql & funSQLAjustaString(txtnmRemessa.Text) & " AS cdUnidadeAuditada,"
            fsql = fsql & glfMatriculaSefip(I) & " as cdEmpresa, "
            fsql = fsql & "FichaFinanceira.DtCompetencia, "
            fsql = fsql & "FichaFinanceira.tpcalculo as tpCalculo, "
            fsql = fsql & "Pessoa.nrCPF as nrCPF, "
            fsql = fsql & "Funcionario.cdMatricula, "
            fsql = fsql & "Funcionario.sqContrato, "
            ' COALESCE writes one space when the mapped CD_CARGO_TC is null.
            fsql = fsql & "COALESCE(LANVILIX_CARGO.CD_CARGO_TC, space(1)) as cdCargo, "
            fsql = fsql & "Lotacao.nmLotacao, "
            ' tpCalculo 9, 6 and 10 become folha types 0, 1 and 2. The same CASE must appear in
            ' the GROUP BY below because it is a selected expression.
            fsql = fsql & "CASE fichafinanceira.tpCalculo "
            fsql = fsql & "     WHEN  9 THEN 0 "
            fsql = fsql & "     WHEN 10 THEN 2 "
            fsql = fsql & "     WHEN  6 THEN 1 "
            fsql = fsql & "END "
            fsql = fsql & "AS TipoFolha, "
            fsql = fsql & "Funcionario.inSituacaoFuncional, "
            ' Placeholder for the situação, filled per row in the write loop through
            ' funidSituacaoFuncional.
            fsql = fsql & "0 as inSituacaoFuncional_TCTJ "
            ' The join to LANVILIX_CARGO keeps only employees whose cdCargo has a mapping row.
            ' This is why sbbButtonBar_Grava refuses to run when that table is empty.
            fsql = fsql & " FROM Funcionario, Pessoa , Lotacao,  FichaFinanceira, Verba, "
            fsql = fsql & " LANVILIX_CARGO "
            fsql = fsql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            fsql = fsql & " AND Funcionario.CdLocal = Lotacao.cdLocal "
            fsql = fsql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            fsql = fsql & " AND Funcionario.CdLocal > 0 "
            fsql = fsql & " AND LANVILIX_CARGO.CD_CARGO = Funcionario.cdCargo "
            fsql = fsql & " and FichaFinanceira.cdVerba = Verba.cdVerba "
            fsql = fsql & " and FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
            fsql = fsql & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato "
            fsql = fsql & " and FichaFinanceira.sqHabilitacao > 0"
            fsql = fsql & " and  FichaFinanceira.tpcalculo in (6,9,10)"
            ' Competence is filtered as a closed range between the two dates from the masks.
            fsql = fsql & " and FichaFinanceira.dtCompetencia BETWEEN " & funSQLAjustaData(glfDataCompeDe) & " AND " & funSQLAjustaData(glfDataCompeAte)
            ' Rows are returned only when this EXISTS subquery finds a FichaFinanceira row for
            ' verba 1013 with positive vlMensal and sqHabilitacao, joined to Funcionario.
            fsql = fsql & " And Exists(SELECT cdverba FROM fichafinanceira, funcionario WHERE FICHAFINANCEIRA.CDVERBA=1013 and FICHAFINANCEIRA.vlmensal > 0 "
            fsql = fsql & " and FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
            fsql = fsql & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato "
            fsql = fsql & " and FichaFinanceira.sqHabilitacao > 0)"
            ' With no aggregate in the inner select, GROUP BY folds the many verba entries of a
            ' contract into one row per competence, calculation type, CPF, matrícula, contract,
            ' cargo, lotação and situação.
            fsql = fsql & "  GROUP  BY"
            fsql = fsql & "  Fichafinanceira.Dtcompetencia,"
            fsql = fsql & "  Fichafinanceira.Tpcalculo,"
            fsql = fsql & "  Pessoa.Nrcpf,"
            fsql = fsql & "  Funcionario.Cdmatricula,"
            fsql = fsql & "  Funcionario.Sqcontrato,"
            fsql = fsql & "  COALESCE(LANVILIX_CARGO.CD_CARGO_TC, space(1)),"
            fsql = fsql & "  Lotacao.Nmlotacao,"
            fsql = fsql & "  CASE fichafinanceira.tpCalculo "
            fsql = fsql & "       WHEN  9 THEN 0 "
            fsql = fsql & "       WHEN 10 THEN 2 "
            fsql = fsql & "       WHEN  6 THEN 1 "
            fsql = fsql & "  END, "
            fsql = fsql & "  Funcionario.Insituacaofuncional"

            ' The rewrite for the work table is applied to the inner query only, before the
            ' closing parenthesis and alias are added.
            If glfTabelaWork <> "Funcionario" Then
                fsql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, fsql)
            End If

            ' Aliasing the derived table as FICHAFINANCEIRA lets the correlated sub-queries above
            ' compare FichaFinanceira.dtCompetencia and the other columns with each grouped row.
            fsql = fsql & ") AS FICHAFINANCEIRA "
            fsql = fsql & " ORDER BY DTCOMPETENCIA, CDMATRICULA, SQCONTRATO, TipoFolha"

            ' When a company's statement fails, the method switches back to the current company
            ' and leaves with the default return value.
            If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma, snpProcesso) Then
                modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)
                Exit Function
            End If

        Next I

        modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)

        glfCancela = 0

        ' The read-back sorts by company, competence, folha type, matrícula and contract.
        fsql = "SELECT * FROM " & glfTabelaWorkAgrupamento & " ORDER BY cdEmpresa, DtCompetencia, tipoFolha, cdmatricula, sqContrato"

        Dim clContainer As New SULibrary.clsContainer

        ' The container loads the whole result through the work database connection. If the load
        ' fails, no line is written and the return value stays at its default.
        If clContainer.LoadFromSQL(fsql, modComum.glbDataBaseWorkODBC, 0, False) Then
            pnlAviso.Caption = "Aguarde...Gerando Resumo da Folha de Pagamento... "

            Do While Not clContainer.EOF

                If glfCancela <> 0 Then
                    Exit Do 'Processo Cancelado
                End If

                VB6Methods.DoEvents6()

                'preenche o atributo
                clContainer.Fields("inSituacaoFuncional_TCTJ").AsInteger = funidSituacaoFuncional(clContainer.Fields("cdMatricula").AsInteger, clContainer.Fields("sqContrato").AsInteger, clContainer.Fields("cdEmpresa").AsInteger, clContainer.Fields("dtCompetencia").AsDate)

                '4  -NOME DA UNIDADE AUDITADA
                glfRegistro = ""
                ' Left(text & Space(n), n) pads or cuts to exactly n characters. Cargo "7" with n
                ' = 2 becomes "7 ".
                glfRegistro = glfRegistro & Left(clContainer.Fields("Cdunidadeauditada").TrimString & Space(4), 4)

                '11 -CPF
                glfRegistro = glfRegistro & VB6Methods.Format6(clContainer.Fields("Nrcpf").TrimString, VB6Methods.String6(11, "0"))

                '2  -CARGO
                glfRegistro = glfRegistro & Left(clContainer.Fields("Cdcargo").TrimString & Space(2), 2)

                '80 -SETOR
                glfRegistro = glfRegistro & Left(clContainer.Fields("Nmlotacao").TrimString & Space(80), 80)

                '10 -VALOR BRUTO
                glfRegistro = glfRegistro & VB6Methods.Format6(clContainer.Fields("Vlremuneracaobruta").AsCurrency * 100, VB6Methods.String6(10, "0"))

                '2  -MES DA COMPETENCIA
                glfRegistro = glfRegistro & VB6Methods.Format6(Month(clContainer.Fields("Dtcompetencia").AsDate), "00")

                '4  -ANO DA COMPETENCIA
                glfRegistro = glfRegistro & VB6Methods.Format6(Year(clContainer.Fields("Dtcompetencia").AsDate), "00")

                '1  -TIPO DA FOLHA
                glfRegistro = glfRegistro & clContainer.Fields("Tipofolha").TrimString

                '2  -INSITUACAOFUNCIONAL
                glfRegistro = glfRegistro & VB6Methods.Format6(clContainer.Fields("inSituacaoFuncional_TCTJ").AsInteger, "00")

                '10 -VALOR LÍQUIDO
                glfRegistro = glfRegistro & VB6Methods.Format6(clContainer.Fields("Vlremuneracaoliquida").AsCurrency * 100, VB6Methods.String6(10, "0"))

                ' The line ends with the 20-character company, matrícula and contract key. The
                ' year was formatted with "00", which still gives all four digits of a four-digit
                ' year, so the nominal line width is 4+11+2+80+10+2+4+1+2+10+20 = 146.
                glfRegistro = glfRegistro & VB6Methods.Format6(clContainer.Fields("cdEmpresa").AsInteger, "0000") & VB6Methods.Format6(clContainer.Fields("cdMatricula").AsInteger, "00000000000000") & VB6Methods.Format6(clContainer.Fields("sqContrato").AsInteger, "00")

                'Grava o registro do Processo
                VB6FileMethods.FilePrintLine6(1, glfRegistro)

                clContainer.MoveNext()

            Loop
            ' The file is closed and -1 returned only on this path, where the container loaded.
            VB6FileMethods.FileClose6(1)
            clContainer = Nothing
            GeraFolhaResumo = -1
        End If
        clContainer = Nothing

    End Function

    ''' <summary>
    ''' Writes FPARCELAS.TXT, one line per mapped verba in force at dtDe, with its description and
    ''' the legal basis of the verba it maps to.
    ''' </summary>
    Private Function GeraFParcelas()

        'Atualização do Fundamento Legal

        Dim fsql As String
        Dim snpTabWork As VBLibrary.DAORecordset
        Dim glfMatriculaSefip() As Short
        Dim I, II As Short
        Dim glfTabelaWorkAgrupamento As String = ""

        ' Slot 1 is the current company, followed by one slot per LANVILIX_EMPRESA_AGRUPADA row.
        ReDim glfMatriculaSefip(1)
        glfMatriculaSefip(1) = modComum.glbCdEmpresa

        fsql = "SELECT * FROM LANVILIX_EMPRESA_AGRUPADA"

        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpTabWork) Then
            Exit Function
        End If

        Try
            Do While Not snpTabWork.EOF
                ReDim Preserve glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) + 1)
                glfMatriculaSefip(VB6ArrayMethods.UBound6(glfMatriculaSefip, 1)) = snpTabWork("CD_EMPRESA").Value
                snpTabWork.MoveNext()

            Loop
        Finally
            snpTabWork.Close()
        End Try

        glfTabelaWorkAgrupamento = "WorkAgr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

        pnlAviso.Caption = "Consultando fundamento legal das parcelas..."

        'INICIALIZAÇÃO DAS VARIAVEIS DE ARQUIVO
        glfTxtNomeArq = "FPARCELAS.TXT"
        ' FPARCELAS.TXT is opened, and emptied if it exists, before the company queries run.
        AbreArquivo(glfTxtNomeArq)

        'INICIALIZAÇÃO DAS VARIAVEIS DE PROCESSO
        glfTotalReg = 0
        glfRegProcesso = 0

        glfChave = ""

        ' Pass 1 uses the current company; later passes switch database first.
        For I = 1 To VB6ArrayMethods.UBound6(glfMatriculaSefip, 1) Step 1

            If I <> 1 Then
                modComum.AbreDatabaseEmpresa(glfMatriculaSefip(I))
            End If

            fsql = ""

            ' Later companies append the same four columns, in the order of the SELECT below.
            If I <> 1 Then
                fsql = fsql & "INSERT INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento & "(DT_COMPETENCIA, CD_VERBA_DE, CD_VERBA_PARA, dsBaseLegal) "
            End If

            ' The base legal text comes from the top row of MovimentoAtoLegalTabela for cdTabela 5
            ' and the target verba. It is the document number, '/', the document year, ' - ' and
            ' the description. Document 12 of year Y gives "12/Y - " followed by the text.
            fsql = fsql & "SELECT DT_COMPETENCIA, CD_VERBA_DE, CD_VERBA_PARA, "
            fsql = fsql & " (SELECT TOP 1 convert(Varchar(15),nrDocumentoLegal) + '/' + convert(Varchar(4),DtAnoDocumentoLegal) + ' - ' + convert(Varchar(150),dsMovimentoAtoLegal) FROM MovimentoAtoLegalTabela WHERE cdTabela = 5 and cdChave = CD_VERBA_PARA ORDER BY DT_COMPETENCIA DESC) dsBaseLegal"

            If I = 1 Then
                fsql = fsql & " INTO " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento
            End If

            fsql = fsql & "  FROM LANVILIX_VERBA_EMPRESA "
            ' Takes the mapping rows of the latest DT_COMPETENCIA on or before dtDe, so only the
            ' mapping in force at the start of the period is exported.
            fsql = fsql & " WHERE DT_COMPETENCIA = (SELECT MAX(TB2.DT_COMPETENCIA) FROM LANVILIX_VERBA_EMPRESA TB2 WHERE TB2.DT_COMPETENCIA <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#)"
            fsql = fsql & " ORDER BY CD_VERBA_DE "

            If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Function  'Retorna falso caso a transação falhe
            End If

        Next I

        modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)

        ' Copies the gathered work table into the current company's database under the same name.
        ' This lets the join below reach Verba in that database.
        fsql = "SELECT * INTO " & glfTabelaWorkAgrupamento & " FROM " & modComum.NomeDatabaseGPWork & ".DBO." & glfTabelaWorkAgrupamento

        'CRIAÇÃO DO CURSOR DE PROCESSAMENTO
        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function 'Retorna falso caso a transação falhe
        End If

        ' DISTINCT with the Verba join gives the category and description of the target verba for
        ' each mapping pair, ordered by the target verba.
        fsql = "SELECT DISTINCT " & vbNewLine
        fsql = fsql & "            " & vbTab & "GS.CD_VERBA_DE AS cdVerba" & vbNewLine
        fsql = fsql & "            " & vbTab & ",GS.CD_VERBA_PARA AS cdVerbaPara" & vbNewLine
        fsql = fsql & "            " & vbTab & ",dsBaseLegal" & vbNewLine
        fsql = fsql & "            " & vbTab & ",VS.tpCategoria" & vbNewLine
        fsql = fsql & "            " & vbTab & ",VS.dsVerba" & vbNewLine
        fsql = fsql & "            FROM " & glfTabelaWorkAgrupamento & " GS, Verba VS" & vbNewLine
        fsql = fsql & "            WHERE GS.CD_VERBA_PARA = VS.cdverba" & vbNewLine
        fsql = fsql & "            ORDER BY GS.CD_VERBA_PARA"

        glfCancela = 0

        If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        ' II holds the cdVerba of the last written line. A row repeating the previous row's
        ' cdVerba is skipped, so the sequence 10, 10, 12 writes two lines.
        II = 0

        pnlAviso.Caption = "Aguarde... Gerando fundamento legal das parcelas..."

        Try
            Do While Not snpProcesso.EOF 'inicia o laço do processo

                If glfCancela <> 0 Then
                    Exit Do
                End If

                VB6Methods.DoEvents6()

                ' The skip path still calls MoveNext, so the loop always advances.
                If II = snpProcesso("cdVerba").Value Then
                    snpProcesso.MoveNext()
                Else
                    II = snpProcesso("cdVerba").Value

                    'CONTADOR DE REGISTROS
                    glfTotalReg = glfTotalReg + 1

                    'NOME DA EMPRESA/ENTE/ORGÃO OU FUNDO
                    glfNome = UCase(Trim(Left(txtnmRemessa.Text, 4)))
                    ' The line opens with the first four characters of the unit code, upper-cased
                    ' and right-padded.
                    glfRegistro = glfNome & Space(4 - VB6Methods.Len6(Mid(glfNome, 1, 4)))

                    '10 -CÓDIGO DE VERBA DA EMPRESA COM ALINHAMENTO À ESQUERDA
                    glfRegistro = glfRegistro & snpProcesso("cdVerba").Value & Space(10 - VB6Methods.Len6(Mid(snpProcesso("cdVerba").Value, 1, 10)))

                    '80 - DESCRIÇÃO DA VERBA DISPOSTA À ESQUERDA
                    glfNome = funTiraAcentuacao(snpProcesso("DsVerba").Value)
                    ' The verba description has its accents removed, is cut to 80 characters and
                    ' padded.
                    glfNome = UCase(Trim(Left(glfNome, 80)))
                    glfRegistro = glfRegistro & glfNome & Space(80 - VB6Methods.Len6(Mid(glfNome, 1, 80)))

                    '80 - FUNDAMENTO LEGAL (ultimo documento cadastrado)
                    glfNome = funTiraAcentuacao(If(Not IsNull(snpProcesso("dsBaseLegal").Value), snpProcesso("dsBaseLegal"), ""))
                    glfNome = UCase(Trim(Left(glfNome, 80)))
                    ' A missing or blank legal basis gives 80 zeros, following the empty-field
                    ' rule of the other files.
                    If glfNome = "" Then
                        glfRegistro = glfRegistro & VB6Methods.String6(80, "0")
                    Else
                        glfRegistro = glfRegistro & glfNome & Space(80 - VB6Methods.Len6(Mid(glfNome, 1, 80)))
                    End If

                    'Grava o registro do Processo
                    glfRegProcesso = glfRegProcesso + 1
                    VB6FileMethods.FilePrintLine6(1, glfRegistro)

                    snpProcesso.MoveNext()
                End If

            Loop
        Finally
            snpProcesso.Close()
        End Try

        VB6FileMethods.FileClose6(1)

        ' Marks the pass as finished for sbbButtonBar_Grava before the work table is dropped.
        glfCancela = -1

        'LIMPAR A TABELA TEMPORARIA
        SULibrary.modSUSQL.supCreateRecordset("DROP TABLE " & glfTabelaWorkAgrupamento, 128, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpTableDB, SULibrary.modSUSQL.glbPlataforma)

    End Function

    Public Sub cboSetorGoverno_Enter()

        'troca entre tipos
        Try 'vai para label de erro
            ' Entering the combo with nothing selected picks index 5, which is "Outros " in the
            ' list Form_Load fills in alphabetical order.
            If cboSetorGoverno.ListIndex = -1 Then
                cboSetorGoverno.ListIndex = 5
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboSetorGoverno_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try 'vai para label de erro
            ' Key code 113 is turned into an F4 keystroke through modRotinas.SendKeys.
            If KeyCode = 113 Then
                modRotinas.SendKeys("{F4}", False)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkAtualiza_Click()

        'ao alterar conteudo
        Try 'vai para label de erro

            'somente ok se estiver certo o campo
            supValidaCampo(chkAtualiza)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkAtualiza_Leave()

        'ao sair do campo
        Try 'vai para label de erro

            'somente ok se estiver certo o campo
            If Not supValidaCampo(chkAtualiza) Then
                Exit Sub
            End If

            ' Atualiza Histórico de Envio can't be combined with Novas Ocorrências. When both are
            ' set, the user is warned and returned to the check box.
            If optNovas.Value = True Then
                If chkAtualiza.Checked = True Then
                    supSMsgBox("A opção Atualiza Histórico de Envio não é permitida junto com a opção Novas Ocorrências!", 48)
                    supVoltaCampo(chkAtualiza)
                End If
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdCancelaProcesso_Click()

        'cancela
        Try 'vai para label de erro
            ' Asks for confirmation and stores the comparison with 6. A True result becomes -1 in
            ' the Short field, which stops the running loop at its next glfCancela check.
            glfCancela = (supFMsgBox("M0001 - Confirma o Cancelamento?", 36, 0) = 6)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdCancelaProcesso_Leave()

        'ao sair do campo
        Try 'vai para label de erro
            supValidaCampo(cmdCancelaProcesso)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdRemessa_Enter()

        'entrada do campo
        Try 'vai para label de erro
            ' Val gives 0 for an empty or non-numeric text, so entering the field then fills in
            ' "1".
            If Val(mskcdRemessa.Text) = 0 Then
                mskcdRemessa.Text = "1"
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdRemessa_Leave()

        'validações
        Try 'vai para label de erro
            If Not supValidaCampo(mskcdRemessa) Then
                Exit Sub
            End If

            supCampoPreenchido(mskcdRemessa)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optNovas_Leave()

        'Ok!
        Try 'vai para label de erro
            supValidaCampo(optNovas)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optTodos_Leave()

        'Ok!
        Try 'vai para label de erro
            supValidaCampo(optTodos)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtnmArquivo_ButtonClick()

        'executar browse no campo
        Try 'vai para label de erro
            VB6Methods.DoEvents6()
            Dim glfFlag As Integer = &H800
            Dim glfDefaultExt As String = "TXT"
            ' The dialog's default name is the first eight characters of glfTxtNomeArq plus
            ' ".TXT", and glfTxtNomeArq itself is cut to those eight characters.
            Dim glfFilename As String = Mid(glfTxtNomeArq, 1, 8) & ".TXT"
            glfTxtNomeArq = Mid(glfTxtNomeArq, 1, 8)
            Dim glfDialogTitle As String = "Nome do Arquivo para Integração TCE"
            Dim glfFilterIndex As Short = 1
            Dim glfFilter As String = "Arq. p/Integração TCE (*.TXT)"
            Dim glfAction As Short = 1
            ' When the dialog returns 0 the file field is cleared; otherwise it takes the chosen
            ' path from cmd.FileName.
            If Not Seleciona_Arquivo(glfFlag, glfDefaultExt, glfFilename, glfDialogTitle, glfFilterIndex, glfFilter, glfAction) Then
                txtNMArquivo.Clear()
            Else
                txtNMArquivo.Text = cmd.FileName
            End If
            ' Focus returns to the file field and a TAB is sent, so the field's Leave validation
            ' runs.
            supVoltaCampo(txtNMArquivo)
            modRotinas.SendKeys("{TAB}", False)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            ' The toolbar event name selects the action; unknown names do nothing.
            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

                Case "Cancela"
                    cmdCancela_Click()

                Case "Gera"
                    sbbButtonBar_Grava()

            End Select

        Catch ex As Exception
            ' Any exception from the dispatched action rolls back the open transaction through
            ' supRollback before the translated error is shown.
            SULibrary.modSUSQL.supRollback()
            SULibrary.modSULIB.supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub cmdCancela_Click()

        'cancela
        Try 'vai para label de erro
            ' Sets the same stop flag as the cancel button, without asking for confirmation.
            glfCancela = -1
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim snpTest As VBLibrary.DAORecordset
        Dim fsql As String

        ' The empty Then branch lets the run continue when at least one file is checked; otherwise
        ' the user is sent back to the first check box.
        If chkCadastroPessoal.Checked Or chkFolhaMensal.Checked Or chkFolhaREsumo.Checked Or chkVerbas.Checked Or chkDependentes.Checked Then
        Else
            supSMsgBox("Falta indicar o arquivo para geração!", 48)
            supVoltaCampo(chkCadastroPessoal)
            Exit Sub
        End If

        ' The competence date is rebuilt as the first day of the mm/yyyy text in
        ' mskDtCompetenciaDe.
        glfDtCompetencia = VB6Methods.CDate6("01/" & mskDtCompetenciaDe.FormattedText)

        ' The output name must be filled before anything is generated.
        If Not supCampoPreenchido(txtNMArquivo) Then
            Exit Sub
        End If

        ' These three files join LANVILIX_VERBA_EMPRESA, so an empty mapping table stops the run
        ' before any file is opened.
        If chkFolhaMensal.Checked Or chkFolhaREsumo.Checked Or chkVerbas.Checked Then
            'Verificação de verbas.
            fsql = "SELECT * FROM  LANVILIX_VERBA_EMPRESA"

            If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpTest) Then
                Exit Sub
            End If

            If snpTest.EOF Then
                supSMsgBox("Não há verbas parametrizadas para geração.", 48)
                Exit Sub
            End If
            snpTest.Close()

        End If

        ' FOLHA.TXT joins LANVILIX_CARGO, so an empty cargo mapping stops the run.
        If chkFolhaREsumo.Checked Then
            'Verificação de cargos.
            fsql = "SELECT *  FROM  LANVILIX_CARGO"

            If Not SULibrary.modSUSQL.supCreateRecordset(fsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpTest) Then
                Exit Sub
            End If

            If snpTest.EOF Then
                supSMsgBox("Não há cargos parametrizadas para geração.", 48)
                Exit Sub
            End If

            snpTest.Close()

        End If

        glfNome = ""

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'GLOBAIS DE CONTROLE
        glfCdContador = 0
        glfCancela = 0

        'DESLIGA CONTROLES DA BARRA DE BOTÕES
        sbbButtonBar.Buttons("Gera").Enabled = False
        sbbButtonBar.Buttons("Seleciona").Enabled = False

        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        ' Focus moves to the cancel button so it can be pressed while a file is being written.
        supVoltaCampo(cmdCancelaProcesso)

        glfCancela = 0
        ' Form_Unload refuses to close the screen while this is True.
        glfProcessando = True

        ' Files are written in this fixed order. Each generator closes file number 1 before the
        ' next one opens it.
        If chkCadastroPessoal.Checked Then
            If Not GeraCadastroPessoa() Then
                ' Every generator sets glfCancela to -1 when its loop ends, whether it finished or
                ' was cancelled. An early exit leaves it at 0, so Not glfCancela is True only
                ' then, and only then the error is shown and the remaining files are skipped.
                If Not glfCancela Then
                    supSMsgBox("Ocorreu erro na geração Cadastro!" & vbCr & "Processo Cancelado!", 48)
                    GoTo SaidaBarraBotoes
                End If
            End If
        End If

        If chkFolhaMensal.Checked Then
            If Not GeraFolhaMensal() Then
                If Not glfCancela Then
                    supSMsgBox("Ocorreu erro na geração de Folha Pagamento!" & vbCr & "Processo Cancelado!", 48)
                    GoTo SaidaBarraBotoes
                End If
            End If
        End If

        If chkFolhaREsumo.Checked Then
            If Not GeraFolhaResumo() Then
                If Not glfCancela Then
                    supSMsgBox("Ocorreu erro na geração do resumo da folha de pagamento. Processo Cancelado.", 48)
                    GoTo SaidaBarraBotoes
                End If
            End If
        End If

        If chkVerbas.Checked Then
            If Not GeraFParcelas() Then
                If Not glfCancela Then
                    supSMsgBox("Ocorreu erro na geração de Verbas!" & vbCr & "Processo Cancelado!", 48)
                    GoTo SaidaBarraBotoes
                End If
            End If
        End If

        If chkDependentes.Checked Then
            If Not GeraDependentes() Then
                If Not glfCancela Then
                    supSMsgBox("Ocorreu erro na geração de dependentes!" & vbCr & "Processo Cancelado!", 48)
                    GoTo SaidaBarraBotoes
                End If
            End If
        End If

        ' Reached only when every checked generator returned without an error message.
        cmdCancelaProcesso.Visible = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        VB6Methods.DoEvents6()
        glfProcessando = False

' The error paths above jump here, so the work table and the toolbar are restored whether or not
' all files were written.
SaidaBarraBotoes:

        'Apaga tabela
        If glfTabelaWork <> "Funcionario" Then
            ' Deletes the work table named in glfTabelaWork when the last company pass used one
            ' instead of Funcionario.
            subTabWorkFuncionarioDelecao(glfTabelaWork)
        End If

        'LIGA CONTROLES DA BARRA DE BOTÕES
        sbbButtonBar.Buttons("Gera").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True

        'TROCA O PONTEIRO DO MOUSE
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        glfProcessando = False

        pnlAviso.Caption = "Arquivos gerados com sucesso."
        pnlAviso.Refresh()

        Exit Sub

TrataErro:

        modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)

        glfProcessando = False
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        'INSTRUÇÃO DE DESVIO PARA TRATAMENTO DE ERROS
        On Error Resume Next
        VB6FileMethods.FileClose6(1)

        'EXCLUSÃO DA TABELA NO INICIO DA TRANSAÇÃO POIS SE ELA JA EXISTIR
        If glfTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(glfTabelaWork)
        End If

        'LIGA CONTROLES DA BARRA DE BOTÕES
        sbbButtonBar.Buttons("Gera").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True

        'TROCA O PONTEIRO DO MOUSE
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If Not glfCancela Then 'houve algum erro gravando o lote
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    supLimpaForm(Form)
            End Select
        End If

    End Sub

    Public Sub sbbButtonBar_Limpa()

        'chama funcao onde o comando esta digitado
        Try 'vai para label de erro
            ' Limpa_form resets the screen to its default values.
            Limpa_form()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdSeleciona_Click()
        Try

            ' The selection form fills dadosSelecaoFuncionario. Its period is then copied to the
            ' two masks as mm/yyyy and to glfDtCompetencia.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtCompetenciaDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
            glfDtCompetencia = dadosSelecaoFuncionario.dtAte
            mskDtCompetenciaAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        'redefine teclas de atalho
        Try 'vai para label de erro
            If KeyCode = 27 Then
                ' Key code 27 stops the run only while the progress panel is visible and no stop
                ' is already set.
                If pnlAviso.Visible And Not glfCancela Then
                    glfCancela = -1
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The screen runs only in the grouping company. A company that appears in its own
    ''' LANVILIX_EMPRESA_AGRUPADA is treated as grouped and refused. A failed query also returns False.
    ''' </summary>
    Private Function funValidaAbrirTela()

        Dim snpAgrupamento As VBLibrary.DAORecordset

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * from LANVILIX_EMPRESA_AGRUPADA", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpAgrupamento) Then
            Return False
        End If

        Try
            Do While Not snpAgrupamento.EOF
                ' Any row naming the current company stops the check at once. The Finally block
                ' still closes the cursor before the method returns False.
                If snpAgrupamento("CD_EMPRESA").Value = modComum.glbCdEmpresa Then
                    VB6Methods.MsgBox6("Esta aplicação só pode ser executada na empresa agrupadora.", MsgBoxStyle.Exclamation, Nothing)
                    funValidaAbrirTela = False
                    Exit Function
                End If
                snpAgrupamento.MoveNext()
            Loop
        Finally
            snpAgrupamento.Close()
        End Try

        funValidaAbrirTela = True

    End Function

    Public Sub Form_Load()

        Try 'vai para label de erro
            Dim snpEmpresa As VBLibrary.DAORecordset  'Variaveis de consulta do banco Empresa
            Dim snpEmpresaAgrupadora As VBLibrary.DAORecordset  'Variaveis de consulta do banco Empresa
            Dim fSql As String

            'somente se deve visualizar este formulario
            If Not funValidaAbrirTela() Then
                If supAmbienteDesktop() Then
                    Form.Width = 0
                    Form.Height = 0
                End If
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'ajusta propriedades padrao
            ajustaPropriedadesPadrao(Form)

            'carrega os setores de governo
            cboSetorGoverno.AddItem("Autarquia", -1)
            ' The seven items go in alphabetical order, which is why index 5 used by
            ' cboSetorGoverno_Enter is "Outros ".
            cboSetorGoverno.AddItem("Câmara Municipal", -1)
            cboSetorGoverno.AddItem("Consórcio", -1)
            cboSetorGoverno.AddItem("Empresa", -1)
            cboSetorGoverno.AddItem("Fundação", -1)
            cboSetorGoverno.AddItem("Outros ", -1)
            cboSetorGoverno.AddItem("Prefeitura Municipal", -1)

            LimpaFormNovo(Form)
            Limpa_form()

            ' inicialização de variaveis para abertura de datas
            dadosSelecaoFuncionario.dtDe = modComum.glbDtRef
            ' The default period runs from glbDtRef to one month later minus one day. When
            ' glbDtRef is the first day of a month, this is the last day of that month.
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef))
            glfDtCompetencia = modComum.glbDtRef

            mskDtCompetenciaDe.Text = VB6Methods.Format6(VB6Methods.CDate6(modComum.glbDtRef), "mm/yyyy")
            mskDtCompetenciaAte.Text = VB6Methods.Format6(VB6Methods.CDate6(modComum.glbDtRef), "mm/yyyy")
            glfTxtNomeArq = ""

            'prepara a janela de seleção de funcionario para ser executada normalmente
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            ' These flags set which options the selection form shows and its defaults: dismissed
            ' employees included, função shown, cedência hidden.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            ' With inFuncao set, each generator builds a work table in place of Funcionario.
            dadosSelecaoFuncionario.inFuncao = -1

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            glfGeraAgrupado = 0

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM LANVILIX_EMPRESA_AGRUPADA", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpEmpresaAgrupadora) Then
                Exit Sub
            End If

            Try
                ' Rows in the current company's own grouping table mark it as the grouping company
                ' (1). Otherwise every company in RolEmpresas is checked for a grouping that lists
                ' the current one.
                If Not snpEmpresaAgrupadora.EOF Then
                    glfGeraAgrupado = 1
                Else
                    ' The company list is read through the main database connection, not the
                    ' company connection.
                    If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM RolEmpresas ", 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpEmpresa) Then
                        'Sai do procedimento se retorno do SQL for não sucesso
                        Exit Sub
                    End If

                    Try
                        Do While Not snpEmpresa.EOF

                            ' Opens each company's database in turn and queries its
                            ' LANVILIX_EMPRESA_AGRUPADA for modComum.glbCdEmpresa. The first match
                            ' stops the search.
                            modComum.AbreDatabaseEmpresa(snpEmpresa("cdEmpresa").Value)
                            fSql = "SELECT * FROM LANVILIX_EMPRESA_AGRUPADA WHERE CD_EMPRESA = " & modComum.glbCdEmpresa

                            'orgao publico
                            If Not SULibrary.modSUSQL.supCreateRecordset(fSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, modComum.snpWork) Then
                                'Sai do procedimento se retorno do SQL for não sucesso
                                Exit Sub
                            End If

                            If Not modComum.snpWork.EOF Then
                                glfGeraAgrupado = 2
                                ' Switches back to the current company before leaving the search
                                ' loop, so later queries on this screen use its database.
                                modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)
                                Exit Do
                            End If

                            snpEmpresa.MoveNext()
                        Loop
                    Finally
                        snpEmpresa.Close()
                    End Try
                End If
            Finally
                snpEmpresaAgrupadora.Close()
            End Try

            ' A company found in another company's grouping table is told it is already grouped,
            ' and the screen is closed with Ctrl+F4.
            If glfGeraAgrupado = 2 Then
                SULibrary.modSULIB.supSMsgBox("A empresa atual já está agrupada.", 48)
                modRotinas.SendKeys("^{F4}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Setting Cancel to -1 keeps the form open while a run is in progress.
        If glfProcessando = True Then
            Cancel = -1
        End If
    End Sub

    ''' <summary>
    ''' Maps accented vowels, ç, ñ and the ordinal marks º and ª to plain capitals. Any other
    ''' character outside printable ASCII becomes a space, and the result is upper-cased. "João nº
    ''' 5" becomes "JOAO NO 5".
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha)

        Dim I As Short
        Dim glfLetra As String = ""
        Dim glfSaida As String = ""

        For I = 1 To VB6Methods.Len6(pLinha)

            On Error GoTo tratar
            On Error Resume Next

            glfLetra = Mid(pLinha, I, 1)

            Select Case glfLetra

                Case "á", "à", "â", "ä", "ã" : glfLetra = "A"
                Case "Á", "À", "Â", "Ä", "Ã" : glfLetra = "A"

                Case "é", "è", "ê", "ë" : glfLetra = "E"
                Case "É", "È", "Ê", "Ë" : glfLetra = "E"

                Case "í", "ì", "î", "ï" : glfLetra = "I"
                Case "Í", "Ì", "Î", "Ï" : glfLetra = "I"

                Case "ó", "ò", "ô", "ö", "õ" : glfLetra = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ" : glfLetra = "O"

                Case "ú", "ù", "û", "ü" : glfLetra = "U"
                Case "Ú", "Ù", "Û", "Ü" : glfLetra = "U"

                Case "ý", "ÿ" : glfLetra = "Y"
                Case "Ý" : glfLetra = "Y"

                Case "ç" : glfLetra = "C"
                Case "Ç" : glfLetra = "C"

                Case "ñ" : glfLetra = "N"
                Case "Ñ" : glfLetra = "N"

                Case "º" : glfLetra = "O"

                Case "ª" : glfLetra = "A"

                Case Else
                    ' Codes 32 to 126 pass through unchanged; the empty Then branch keeps them,
                    ' and control characters such as tabs become spaces.
                    If Asc(glfLetra) > 31 And Asc(glfLetra) < 127 Then
                    Else
                        glfLetra = " "
                    End If

            End Select

            glfSaida = glfSaida & glfLetra

        Next I

        ' The whole result is upper-cased, which covers unaccented lower-case letters the Select
        ' didn't touch.
        Return UCase(glfSaida)

tratar:
        'PARA TESTAR ACENTUAÇÃO NOS CAMPOS
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)

    End Function

    Private Sub Limpa_form()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            sbbButtonBar.Buttons("Gera").Enabled = True
            sbbButtonBar.Buttons("Seleciona").Enabled = True
            glfTxtNomeArq = ""

            ' Clears the period controls and makes them read-only, so the period can only change
            ' through the selection form.
            Dim fNumero(0), Fdado(0), fmnemonico(0)
            cboSetorGoverno.ListIndex = -1
            '******************************************************************
            ' CARREGA DAS VARIAVEIS DE PERIODO DEFINIDAS EM RECURSOS
            '******************************************************************

            mskDtCompetenciaDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
            mskDtCompetenciaAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")

            ' DESABILITA AS TROCAS DAS DATAS
            mskDtCompetenciaDe.Enabled = False
            mskDtCompetenciaAte.Enabled = False

            txtnmRemessa.Clear()
            mskcdRemessa.Clear()

            ' glfDtCompetencia goes back to the selection's end date on every clear.
            glfDtCompetencia = dadosSelecaoFuncionario.dtAte

            chkCadastroPessoal.Checked = False
            chkFolhaMensal.Checked = False
            chkFolhaREsumo.Checked = False
            chkVerbas.Checked = False

            chkDependentes.Checked = False

            ' The calculation-type boxes are disabled and unchecked on every clear.
            ControleChksCalc(False)

            glfTotalReg = 0
            glfRegProcesso = 0

            glfTxtNomeArq = ""
            txtNMArquivo.Clear()

            optNovas.Value = True 'inicializar o valor default
            chkAtualiza.Checked = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub ControleChksCalc(ByVal parHabilita As Boolean)
        chkCalculo1.Enabled = parHabilita
        chkCalculo3.Enabled = parHabilita
        chkCalculo6.Enabled = parHabilita
        chkCalculo9.Enabled = parHabilita
        chkCalculo10.Enabled = parHabilita
        chkCalculoOutros.Enabled = parHabilita
        ' Enabling stops here. Disabling also unchecks every box, so nothing disabled stays
        ' selected.
        If parHabilita = True Then Exit Sub
        chkCalculo1.Checked = False
        chkCalculo3.Checked = False
        chkCalculo6.Checked = False
        chkCalculo9.Checked = False
        chkCalculo10.Checked = False
        chkCalculoOutros.Checked = False
    End Sub

    ''' <summary>
    ''' Keeps digits, letters A to Z and single spaces: a space is kept only when the next character
    ''' is not a space. A '.' is dropped, but a space is added for it when the next character isn't
    ''' one. "AV.  BRASIL" becomes "AV BRASIL" and "RUA A.B" becomes "RUA A B".
    ''' </summary>
    Private Function LimpaCampo(ByVal parCampo) As String

        'LIMPA A VARIAVEL STRING NOVA, COM O TEXTO DO CAMPO
        glfStringNova = ""
        Dim fLetra As Integer
        For fLetra = 1 To VB6Methods.Len6(parCampo)
            If Mid(parCampo, fLetra, 1) <> " " OrElse Mid(parCampo, fLetra + 1, 1) <> " " Then
                If Mid(parCampo, fLetra, 1) = " " Then
                    glfStringNova = glfStringNova & Mid(parCampo, fLetra, 1)
                End If

                If Mid(parCampo, fLetra, 1) = "." AndAlso Mid(parCampo, fLetra + 1, 1) <> " " Then
                    glfStringNova = glfStringNova & " "
                End If

                If Mid(parCampo, fLetra, 1) = "0" Or Mid(parCampo, fLetra, 1) = "1" _
         Or Mid(parCampo, fLetra, 1) = "2" Or Mid(parCampo, fLetra, 1) = "3" _
         Or Mid(parCampo, fLetra, 1) = "4" Or Mid(parCampo, fLetra, 1) = "5" _
         Or Mid(parCampo, fLetra, 1) = "6" Or Mid(parCampo, fLetra, 1) = "7" _
         Or Mid(parCampo, fLetra, 1) = "8" Or Mid(parCampo, fLetra, 1) = "9" Then
                    glfStringNova = glfStringNova & Mid(parCampo, fLetra, 1)
                End If

                If UCase(Mid(parCampo, fLetra, 1)) = "A" Or UCase(Mid(parCampo, fLetra, 1)) = "B" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "C" Or UCase(Mid(parCampo, fLetra, 1)) = "D" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "E" Or UCase(Mid(parCampo, fLetra, 1)) = "F" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "G" Or UCase(Mid(parCampo, fLetra, 1)) = "H" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "I" Or UCase(Mid(parCampo, fLetra, 1)) = "J" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "K" Or UCase(Mid(parCampo, fLetra, 1)) = "L" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "M" Or UCase(Mid(parCampo, fLetra, 1)) = "N" Or UCase(Mid(parCampo, fLetra, 1)) = "O" Then
                    glfStringNova = glfStringNova & Mid(parCampo, fLetra, 1)

                End If
                If UCase(Mid(parCampo, fLetra, 1)) = "P" Or UCase(Mid(parCampo, fLetra, 1)) = "Q" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "R" Or UCase(Mid(parCampo, fLetra, 1)) = "S" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "T" Or UCase(Mid(parCampo, fLetra, 1)) = "U" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "V" Or UCase(Mid(parCampo, fLetra, 1)) = "W" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "X" Or UCase(Mid(parCampo, fLetra, 1)) = "Y" _
            Or UCase(Mid(parCampo, fLetra, 1)) = "Z" Then
                    glfStringNova = glfStringNova & Mid(parCampo, fLetra, 1)

                End If

            End If
        Next
        Return glfStringNova

    End Function

    Public Function Monta_LotacaoX(ByVal POrganograma, ByVal PNivel) As String

        Dim snpWork As VBLibrary.DAORecordset
        Dim I As Short
        Dim glfTemp As String = "" 'Variavel String Temporária
        Dim glfMascara As String = "" 'Variavel de mascara de lotação

        ' "?*" is returned when the Organograma query fails or finds no row for the given code.
        Monta_LotacaoX = "?*"

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM Organograma where cdOrganograma = " & POrganograma, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDB, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
            Exit Function 'Retorna falso caso a transação falhe
        End If

        Try

            If Not snpWork.EOF Then
                glfTemp = ""
                glfMascara = snpWork("dsMascara").Value

                For I = 1 To PNivel
                    If InStr(1, glfMascara, ".") = 0 Then
                        glfTemp = glfTemp & glfMascara
                    Else
                        If I = PNivel Then
                            glfTemp = Mid(glfMascara, 1, InStr(1, glfMascara, ".") - 1)
                        Else
                            glfTemp = Mid(glfMascara, 1, InStr(1, glfMascara, ".") - 1)
                        End If
                        glfMascara = Mid(glfMascara, InStr(1, glfMascara, ".") + 1)
                    End If
                Next I

                ' Each '#' in the resulting text is replaced with '?', one at a time until none is
                ' left.
                Do While InStr(1, glfTemp, "#") <> 0
                    Mid(glfTemp, InStr(1, glfTemp, "#"), 1) = "?"
                Loop
                Monta_LotacaoX = glfTemp
            End If
        Finally
            snpWork.Close()
        End Try
    End Function

    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Short

        ' Starts at -1 and is set to 0 when the dialog raises an error, returns an empty name or,
        ' for pAction above 1, names a file that doesn't exist.
        Seleciona_Arquivo = -1
        Do

            On Error Resume Next
            ' With CancelError set, closing the dialog without a choice raises an error. On Error
            ' Resume Next turns this into a non-zero Err.Number and a return of 0.
            cmd.CancelError = True
            cmd.Flags = CInt(pFlags)
            cmd.DefaultExt = CStr(pDefaultExt)
            cmd.FileName = CStr(pFilename)
            cmd.DialogTitle = CStr(pDialogTitle)
            cmd.FilterIndex = CShort(pFilterIndex)
            cmd.Filter = CStr(pFilter)
            ' The dialog starts in glbPathDatabase plus the four-digit company code, so company 12
            ' opens in the 0012 folder.
            cmd.InitDir = glbPathDatabase & "\" & VB6Methods.Format6(modComum.glbCdEmpresa, "0000")
            cmd.Action = CInt(pAction)
            If Err.Number <> 0 Then
                Seleciona_Arquivo = 0
                Exit Function
            End If
            If cmd.FileName = "" Then
                Seleciona_Arquivo = 0
                Exit Function
            End If

            ' A chosen name that doesn't contain the default extension shows a warning and opens
            ' the dialog again; the loop ends only on a matching name, a cancel or an empty name.
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & "!", 48)
            Else
                Exit Do
            End If
        Loop
        On Error Resume Next
        If pAction > 1 Then
            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = 0
            End If
        End If
    End Function

    Public Sub txtnmArquivo_Enter()

        'conteudo padrao do campo
        Try 'vai para label de erro
            If txtNMArquivo.Text = "" Then
                ' The default path is glbPathDatabase, a backslash only when it lacks one, and the
                ' four-digit company folder. Company 12 gives the path followed by "0012\".
                If Right(glbPathDatabase, 1) = "\" Then
                    txtNMArquivo.Text = glbPathDatabase & VB6Methods.Format6(modComum.glbCdEmpresa, "0000") & "\"
                Else
                    txtNMArquivo.Text = glbPathDatabase & "\" & VB6Methods.Format6(modComum.glbCdEmpresa, "0000") & "\"
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short)

        'somente letras e numeros validos
        Try 'vai para label de erro
            ' Backspace and tab pass, as do '.', digits, letters and backslash; any other key is
            ' cancelled by setting KeyAscii to 0. The range 48 To 58 ends one past '9', so it also
            ' admits ':'.
            Select Case KeyAscii
                Case 8, 9 'backspace, tab
                    'OK
                Case 46, 48 To 58, 65 To 90, 92, 97 To 122 'A-Z, Backslash, . E 0-9
                    'OK
                Case Else
                    KeyAscii = 0
            End Select
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtNMArquivo_Leave()

        'ok!
        Try 'vai para label de erro
            If Not supValidaCampo(txtNMArquivo) Then
                Exit Sub
            End If
            supCampoPreenchido(txtNMArquivo)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtnmRemessa_Leave()
        Try 'vai para label de erro
            If Not supValidaCampo(txtnmRemessa) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtnmRemessa) Then
                Exit Sub
            End If
            ' The unit code must start with P or V and have a number from 01 to 91 in positions 2
            ' and 3. "P05" passes, "P95" fails the range, "X01" fails the first letter, and "P1"
            ' passes the number test but fails the three-character length test.
            If UCase(Mid(txtnmRemessa.Text, 1, 1)) <> "P" And UCase(Mid(txtnmRemessa.Text, 1, 1)) <> "V" Then
                VB6Methods.MsgBox6("Unidade Auditada deve iniciar com P ou V.", MsgBoxStyle.Exclamation, Nothing)
                supVoltaCampo(txtnmRemessa)
            Else
                If Not VB6Methods.IsNumeric6(Mid(txtnmRemessa.Text, 2, 2)) Then
                    VB6Methods.MsgBox6("Unidade Auditada deve iniciar com P ou V, seguido de numérico entre 01 e 91.", MsgBoxStyle.Exclamation, Nothing)
                    supVoltaCampo(txtnmRemessa)
                Else
                    If (Val(Mid(txtnmRemessa.Text, 2, 2)) > 91 Or Val(Mid(txtnmRemessa.Text, 2, 2)) < 1) Then
                        VB6Methods.MsgBox6("Unidade Auditada deve iniciar com P ou V, seguido de numérico entre 01 e 91.", MsgBoxStyle.Exclamation, Nothing)
                        supVoltaCampo(txtnmRemessa)
                    Else
                        If VB6Methods.Len6(txtnmRemessa.Text) < 3 Then
                            VB6Methods.MsgBox6("Unidade Auditada deve ter 3 dígitos.", MsgBoxStyle.Exclamation, Nothing)
                            supVoltaCampo(txtnmRemessa)
                        End If
                    End If
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' The screen form is passed to SUControlador, which this class extends.
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' These controls raise the handler methods above. The generators read the check boxes, masks
    ''' and unit code from them directly.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents chkCalculo6 As SUControls.ISUCheckBox
    Public WithEvents chkCalculo3 As SUControls.ISUCheckBox
    Public WithEvents chkCalculo1 As SUControls.ISUCheckBox
    Public WithEvents chkCalculo10 As SUControls.ISUCheckBox
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents txtnmRemessa As SUControls.ISUMask
    Public WithEvents mskDtCompetenciaDe As SUControls.ISUMask
    Public WithEvents mskDtCompetenciaAte As SUControls.ISUMask
    Public WithEvents cboSetorGoverno As SUControls.ISUComboBox
    Public WithEvents chkAtualiza As SUControls.ISUCheckBox
    Public WithEvents optNovas As SUControls.ISUOptionButton
    Public WithEvents mskcdRemessa As SUControls.ISUMask
    Public WithEvents optTodos As SUControls.ISUOptionButton
    Public WithEvents txtNMArquivo As SUControls.ISUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkFolhaREsumo As SUControls.ISUCheckBox
    Public WithEvents chkFolhaMensal As SUControls.ISUCheckBox
    Public WithEvents chkVerbas As SUControls.ISUCheckBox
    Public WithEvents chkCadastroPessoal As SUControls.ISUCheckBox
    Public WithEvents chkDependentes As SUControls.ISUCheckBox
    Public WithEvents chkCalculo9 As SUControls.ISUCheckBox
    Public WithEvents chkCalculoOutros As SUControls.ISUCheckBox
End Class
