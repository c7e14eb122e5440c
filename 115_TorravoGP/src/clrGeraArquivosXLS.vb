' Produces two annex reports of employees, filtered by job position, by filling a workbook
' template that is carried as an embedded resource. Printing starts in sbbButtonBar_Imprime, which
' runs funTrataAnexoX and then funTrataAnexoXI for whichever boxes are checked. Each of these
' copies the template to disk through funCarregaArquivoPadrao, opens it with the supXLS routines,
' builds its employee query with funMontaSQLAnexos and fills one sheet row per employee. The
' selection object dadosSelecaoFuncionario is shared state: Form_Load, sbbButtonBar_Limpa and the
' selection screen set its dates and filters, and the query builder and AcessaOrgao read them.
' ProcuraPrefeitura and AcessaOrgao share the snpWork recordset, and each opens and closes it
' within a single call.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

''' <summary>
''' Form controller for the annex export; it holds the selection data and the file, table and mask
''' values that one print run passes between its methods.
''' </summary>
Public Class clrGeraArquivosXLS
    Inherits SULibrary.SUControlador
    '------------------------------------------------'
    ' Declaração de Variáveis Formulário Seleciona   '
    '------------------------------------------------'
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Report code passed to supXLSInicializaRelatorio; sbbButtonBar_Imprime sets it to 147 before
    ''' either annex runs.
    ''' </summary>
    Private glfCdRelatorio As Short
    '-fim-   
    Private glfNomeArquivo As String = ""
    ''' <summary>
    ''' Table the employee query reads from: "Funcionario" by default, or a generated work table
    ''' when funMontaSQLAnexos needs one.
    ''' </summary>
    Private glfTabelaWork As String = ""
    ''' <summary>
    ''' Mask of the lotação codes for the selected organograma, refreshed each time the query is
    ''' built.
    ''' </summary>
    Private glfMascara As String = ""
    ''' <summary>
    ''' Number of leading characters of cdLotacao used for grouping; it is zero when no totalization
    ''' or page-break level is selected.
    ''' </summary>
    Private glfTamanhoMascara As Short

    ''' <summary>
    ''' Hands the form to the SUControlador base, whose inherited helpers act on it.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Builds the employee query for an annex. parTipo 1 limits positions to
    ''' SigfisCargoResponsaveis; any other value limits them to SigfisCargoFiscaisRenda. It fills in
    ''' a default organograma, computes the grouping prefix length, picks the source table and
    ''' appends the user's selection filters, so the caller only has to run the returned text.
    ''' </summary>
    Public Function funMontaSQLAnexos(ByVal parTipo As Short) As String

        Dim strSQL As String

        DoEvents6()

        ' Caso esteja vazio, busca a organograma padrão da lotação.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' A zero organograma means none was chosen on the selection screen. The default is
            ' stored back into the shared selection, so AcessaOrgao later filters on the same
            ' value.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ' Pega a mascara da lotação do organograma indicado.
        glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        'Verifica o Nivel de Totalização ou Nivel de Quebra de Pagina até qual deve ir.
        Dim vgCompara As Short
        ' Takes the deeper of the two levels, because one grouping prefix must serve both totals
        ' and page breaks; levels 2 and 3 give 3.
        vgCompara = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        glfTamanhoMascara = 0
        'Verifica se há niveis para montar as totalizações.
        If vgCompara > 0 Then
            ' The prefix length is the length of the lotação string that Monta_Lotacao builds up
            ' to that level. If that string is 5 characters long, the query returns the first 5
            ' characters of cdLotacao as column x.
            glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, vgCompara))
        End If

        glfTabelaWork = "Funcionario"

        'Cria uma tabela wrok do funcionário.
        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name ends in a six-digit formatting of Timer6(), so runs at different moments
            ' get different table names.
            glfTabelaWork = "Work" & Format6(Timer6(), "000000")
            ' The work table is created from the current selection before the query text refers to
            ' it.
            subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        '
        ' Monta a SQL principal
        '
        strSQL = "SELECT DISTINCT Pessoa.NrCPF, Funcionario.DtAdmissao, Funcionario.CdMatricula, Pessoa.CdPessoa, " & _
                 "Pessoa.Nmfuncionario, Pessoa.DtNascimento, " & _
                 "Funcionario.DtRescisao, Funcionario.CdAdmissao, Funcionario.dtFimContrato, " & _
                 "Funcionario.cdVinculoEmpregaticio, " & _
                 "Funcionario.cdFilial, Funcionario.cdCargo, Cargo.dsCargo, Cargo.TpCargo, " & _
                 "Funcionario.CdLocal, Funcionario.SqContrato, Lotacao.cdLotacao,Funcionario.DtConcurso"

        ' Para permiter o Salto de Página ou os Totalizadores.
        If vgCompara > 0 Then
            ' Column x carries the lotação prefix by which rows are grouped for totals or page
            ' breaks, and it is added only when a level was chosen.
            strSQL = strSQL & ", left(Lotacao.cdLotacao, " & glfTamanhoMascara & ") as x"
        End If

        strSQL = strSQL & " FROM Empresa, Funcionario, Pessoa, Lotacao, Filial, Cargo"
        ' The parenthesis opened here wraps all the fixed join conditions. It is closed when the
        ' organograma filter is appended below.
        strSQL = strSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa" & _
                         " AND   Funcionario.CdLocal = Lotacao.cdLocal" & _
                         " AND   Funcionario.CdFilial = Filial.CdFilial" & _
                         " AND   Funcionario.cdCargo = Cargo.cdCargo"

        strSQL = strSQL & " AND   Funcionario.cdCargo IN ("
        ' Type 1 is requested by funTrataAnexoX and type 2 by funTrataAnexoXI.
        If parTipo = 1 Then
            strSQL = strSQL & " SELECT cdCargo from SigfisCargoResponsaveis "
        Else
            strSQL = strSQL & " SELECT cdCargo from SigfisCargoFiscaisRenda "
        End If
        strSQL = strSQL & " )"

        ' This closing parenthesis ends the group opened with the WHERE clause, so the selection
        ' conditions appended next stand outside it.
        strSQL = strSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"

        'Monta a SQL de Seleção.
        strSQL = strSQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

        'Substitui o nome da Tabela Work no comando funSQL
        If glfTabelaWork <> "Funcionario" Then
            ' The query was written against Funcionario; this rewrites it to read from the work
            ' table created above.
            strSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, strSQL)
        End If

        funMontaSQLAnexos = strSQL

    End Function

    ''' <summary>
    ''' Fills the ANEXO XI sheet and returns True only when the sheet was finalized with data. It
    ''' returns False when the template cannot be written, the report cannot be initialized, a query
    ''' fails or no employee matches.
    ''' </summary>
    Public Function funTrataAnexoXI() As Short

        funTrataAnexoXI = False

        Dim rdsFuncionario As DAORecordset
        Dim rdsUsuario As DAORecordset

        Dim strLinha As String
        Dim vsCampo As String
        Dim rdsAltFicha As DAORecordset
        Dim insLinha As Short


        '
        ' Carregando o arquivo do Modelo
        '
        If funCarregaArquivoPadrao("ANEXO XI") Then
            ' Settings string for supXLSInicializaRelatorio; the path written by
            ' funCarregaArquivoPadrao is embedded so the report works on that fresh copy of the
            ' template.
            strLinha = "<ME:00,20><MD:01,00><MS:02,50><MI:02,50><CS:01,30><CI:01,30><ORIENT:2>"
            strLinha = strLinha & "<CAMINHOARQUIVO=" & glfNomeArquivo & ">"
            'Coloca a data
            strLinha = strLinha & "<CABECALHODIREITO=<@Data@> <@Hora@>>"

            If supXLSInicializaRelatorio(glfCdRelatorio, strLinha, False) Then
                ' Deletes the ABERTURA and ANEXO X sheets and keeps ANEXO XI.
                subExcluiPlanilha("ANEXO XI")

                ' Seleciona planilha de Abertura
                supXLSSelecionaPlanilha("ANEXO XI")

                ' Linha de Trabalho
                insLinha = 9

                ' Row 6 holds the header: the upper-cased company name in column 1 and the
                ' exercise year in column 7.
                vsCampo = UCase(ProcuraPrefeitura())
                supXLSImprimeCelula(vsCampo, 6, 1, , 10)
                supXLSImprimeCelula(mskdtExercicio, 6, 7, , 10)

                ' Ampulheta ON
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Type 2 restricts positions to SigfisCargoFiscaisRenda.
                strLinha = funMontaSQLAnexos(2)

                ' Cria Recordset de Funcionários
                If Not supCreateRecordset(strLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Traduz, glbPlataforma, rdsFuncionario) Then
                    ' A failing employee query also ends through Finaliza, so the report is still
                    ' finalized.
                    GoTo Finaliza
                End If

                With rdsFuncionario
                    Try
                        ' With no employees, the report is closed and the form cleared through
                        ' Finaliza, and the method returns False.
                        If .EOF Then
                            supSMsgBox("Não existe dados para impressão.", vbExclamation)
                            GoTo Finaliza
                        End If

                        Do Until .EOF
                            ' The template provides rows 9 to 14 for data. From the seventh
                            ' employee onward, supXLSInsereLinha inserts a row at the current
                            ' position before it is written.
                            If insLinha > 14 Then
                                supXLSInsereLinha(insLinha)
                            End If

                            supXLSImprimeCelula(![nmFuncionario], insLinha, 1)
                            ' Formats the CPF into the 000.000.000-00 pattern; for example,
                            ' 12345678901 becomes 123.456.789-01.
                            supXLSImprimeCelula(Format6(![nrCPF].Value, "000\.000\.000-00"), insLinha, 2)

                            'pega data da demissão -- DtInicioValidade
                            If Not supCreateRecordset("SELECT  TOP 1 MovimentoAtoLegal.*, DocumentoLegal.DtEmissao, " & _
                                                      "DocumentoLegal.cdNaturezaDocumentoLegal, DocumentoLegal.dtPublicacao " & _
                                                      "from MovimentoAtoLegal, DocumentoLegal  " & _
                                                      " WHERE cdmatricula = " & ![cdMatricula].Value & _
                                                      " and sqContrato = " & ![sqContrato].Value & _
                                                      " and cdTipoMovimentoAto IN(1,16) " & _
                                                      " and MovimentoAtoLegal.CdTipoDocumentoLegal = DocumentoLegal.CdTipoDocumentoLegal" & _
                                                      " and MovimentoAtoLegal.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal" & _
                                                      " and MovimentoAtoLegal.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal" & _
                                                      " order by cdAtoPessoal desc", _
                                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Traduz, glbPlataforma, rdsAltFicha) Then
                                ' If the movement lookup fails, the method ends with the False set
                                ' at its start.
                                Exit Function
                            End If


                            ' The lookup returns at most one row: the movement of type 1 or 16
                            ' with the highest cdAtoPessoal for this matrícula and contract,
                            ' joined to its legal document. Column 3 stays blank when there is
                            ' none.
                            With rdsAltFicha
                                Try
                                    If Not .EOF Then
                                        Dim vsNomeMovimento As String
                                        ' Column 3 shows the movement type code, its description
                                        ' from AtoTipoMovimento and the validity start date,
                                        ' joined by " - ".
                                        vsNomeMovimento = BuscaDescricao("AtoTipoMovimento", ![cdTipoMovimentoAto].Value, "cdTipoMovimentoAto", "dsTipoMovimentoAto", "")

                                        supXLSImprimeCelula(![cdTipoMovimentoAto].Value & " - " & vsNomeMovimento & " - " & _
                                                        ![DtInicioValidade].Value, insLinha, 3)

                                    End If
                                Finally
                                    .Close()
                                End Try
                            End With
                            ' Only position types 1 and 2 print the first 25 characters of the
                            ' description in column 4; any other type leaves that cell empty.
                            Select Case rdsFuncionario![tpCargo].Value
                                Case 1
                                    supXLSImprimeCelula(Mid(rdsFuncionario![dsCargo].Value, 1, 25), insLinha, 4)
                                Case 2
                                    supXLSImprimeCelula(Mid(rdsFuncionario![dsCargo].Value, 1, 25), insLinha, 4)
                            End Select

                            'Pega a Lotação
                            vsCampo = ""
                            ' The lotação is resolved in two steps. AcessaOrgao maps the local to
                            ' its cdLotacao within the selected organograma, then LeituraLotacao
                            ' reads that code against glbcdOrganogramaPrincipal. A local of 0 or
                            ' less leaves column 6 empty.
                            If rdsFuncionario![cdlocal].Value > 0 Then
                                vsCampo = LeituraLotacao(AcessaOrgao(rdsFuncionario![cdlocal].Value), glbcdOrganogramaPrincipal)
                            End If
                            supXLSImprimeCelula(vsCampo, insLinha, 6)

                            ' Imprime Centro de resultados
                            vsCampo = ""
                            ' Column 7 is always written with an empty string.
                            supXLSImprimeCelula(vsCampo, insLinha, 7)


                            ' Advances the sheet row in step with the recordset.
                            insLinha = insLinha + 1
                            .MoveNext()
                        Loop
                    Finally
                        ' Closing in Finally releases the employee recordset even when a lookup
                        ' inside the loop raises an error.
                        .Close()
                    End Try
                End With

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                ' Moves the footer base to row 15 when the list ended between rows 11 and 14. For
                ' example, three employees leave insLinha at 12, which becomes 15, so the name
                ' goes to row 16 and the matrícula to row 17.
                If insLinha >= 11 And insLinha < 15 Then insLinha = 15

                '
                ' Coloca nome e Matrícula e Data
                '
                If Not supCreateRecordset("SELECT NmCompletoUsuario, NrMatricula, NmUsuario FROM Usuario WHERE CdUsuario = " & glbCdUsuario, 0, glbDatabase, glbDataBaseODBC, Traduz, glbPlataforma, rdsUsuario) Then
                    Exit Function
                End If

                With rdsUsuario
                    Try
                        If Not .EOF Then
                            ' Prints the user's full name one row below insLinha, or the login
                            ' name when the full name is null or blank; the matrícula goes two
                            ' rows below insLinha.
                            supXLSImprimeCelula(If(IsNull(![NmCompletoUsuario].Value) Or Trim(![NmCompletoUsuario].Value) = "", _
                                                ![NmUsuario], ![NmCompletoUsuario]), _
                                                insLinha + 1, 2, , 10)

                            supXLSImprimeCelula(If(Not IsNull(![nrMatricula].Value), ![nrMatricula], ""), insLinha + 2, 2, , 10)
                        End If

                    Finally
                        .Close()
                    End Try

                End With

                ' The issue date always goes to the fixed cell at row 17, column 7, whatever the
                ' length of the list.
                supXLSImprimeCelula(Format6(Now, "dd/mm/yyyy"), 17, 7, , 10)

                supXLSFinalizaRelatorio()

                funTrataAnexoXI = True
                Exit Function
' Reached when the employee query fails or returns nothing. The report is still finalized and the
' form cleared, and the result stays False.
Finaliza:
                supXLSFinalizaRelatorio()

                ' Limpa Tela
                supLimpaForm(Me.Form)
            End If
        End If

    End Function
    '----------------------------------------------------------------------------------------'
    ' Rotina..: funProcura Prefeitura		                                                    '
    '						                                                                        '
    ' Objetivo: Procura Empresa				                                                    '
    '								                                                                '
    ' Parametros: Nenhum							                                                '
    '                                                                                          '
    ' Retorno : Nome da Empresa					                                                    '
    '----------------------------------------------------------------------------------------'
    Public Function ProcuraPrefeitura() As String

        ' Returns nmEmpresa from the first row of Empresa, or an empty string when the query fails
        ' or the table is empty; it opens and closes the shared snpWork recordset.
        If Not supCreateRecordset("select * from Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Traduz, glbPlataforma, snpWork) Then
            ProcuraPrefeitura = ""
            Exit Function
        End If

        With snpWork
            Try
                If Not .EOF Then
                    ProcuraPrefeitura = ![nmEmpresa].Value
                Else
                    ProcuraPrefeitura = ""
                End If
            Finally
                .Close()
            End Try
        End With

    End Function

    '------------------------------------------------------------
    ' Rotina..: Form Load						                         |
    '							                                      |
    ' Objetivo: Inicializar o Form				                 |
    '							                                      |
    '------------------------------------------------------------
    Public Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Ajusta propriedades padrão do Form
            Call ajustaPropriedadesPadrao(Me.Form)

            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' The end date adds one month to glbDtRef and steps back one day, so a reference date
            ' on the first of a month gives the last day of that month.
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")

            ' The exercise field starts as the year of that end date.
            mskdtExercicio.Text = Year(dadosSelecaoFuncionario.dtAte)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    '----------------------------------------------------------------------------------------'
    ' Rotina..: sbbButtonBar_Imprime		                                                    '
    '						                                                                        '
    ' Objetivo: Imprimir o relatório para o Excel			                                  '
    '								                                                                '
    ' Parametros: Nenhum							                                                '
    '								                                                                '
    ' Retorno : Nenhum 							                                                    '
    '----------------------------------------------------------------------------------------'
    Public Sub sbbButtonBar_Imprime()

        Try

            ' An empty exercise field returns focus to that field and nothing is printed.
            If Not supCampoPreenchido(mskdtExercicio) Then
                supVoltaCampo(mskdtExercicio)
                Exit Sub
            End If

            ' Both annexes use the same report code.
            glfCdRelatorio = 147

            ' With neither box checked, the user is warned and sent to chkAnexoX, and the two
            ' blocks below then do nothing.
            If Not chkAnexoX.Checked AndAlso Not chkAnexoXI.Checked Then
                supSMsgBox("Selecione uma opção para impressão.", vbExclamation)
                supVoltaCampo(chkAnexoX)
            End If

            If chkAnexoX.Checked Then
                ' A failed ANEXO X run stops here, so ANEXO XI is not attempted.
                If Not funTrataAnexoX() Then
                    Exit Sub
                End If
            End If

            If chkAnexoXI.Checked Then
                If Not funTrataAnexoXI() Then
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''--------------------------------------------------```----------
    '' Rotina..: funCarrega Arquvio Padrão		                        |
    ''							                                               |
    '' Objetivo: Carrega Arquvio Padrão				                       |
    ''							                                               |
    '' Retorno : True se o arquivo foi gerado                       |
    ''------------------------------------------------------------'
    Private Function funCarregaArquivoPadrao(ByVal pnmAnexo As String) As Short

        ' Writes the embedded template to a file named after the annex and the current user. It
        ' returns True when the write succeeds and leaves the path in glfNomeArquivo for the
        ' caller.
        Dim i As Short
        Dim arqPadrao As DAORecordset
        Dim bteArquivoPadrao() As Byte
        Dim strAcesso As String
        Dim intTipoExcel As Integer

        ' A free file number is taken first and used for the binary write below.
        i = FreeFile6()

        funCarregaArquivoPadrao = False

        '
        ' Monta SQL
        '
        strAcesso = "SELECT inPlanilha FROM Usuario WHERE NmUsuario = """ & Replace(mdiPrincipal.stbMDI.UserName, """", """""") & """"

        ' Cria RecordSet do Arquivo Padrão a ser carregado
        If Not supCreateRecordset(strAcesso, 0, glbDatabase, glbDataBaseODBC, Traduz, glbPlataforma, arqPadrao) Then
            ' If the user query cannot run, no file is written and False is returned.
            Exit Function
        End If

        ' The user's inPlanilha setting picks the extension: 2 selects .SWC, and any other value
        ' or a missing user row selects .XLS. The login name was quoted with doubled inner quotes
        ' so it can sit between double quotes in the SQL.
        If arqPadrao.EOF Then
            intTipoExcel = 1
        Else
            If arqPadrao!inPlanilha.Value = 2 Then
                intTipoExcel = 2
            Else
                intTipoExcel = 1
            End If
        End If

        arqPadrao.Close()

        '
        'Define nome do arquivo a ser gerado
        '
        bteArquivoPadrao = My.Resources.DELIBERACAO_247_08  'Carrega a Deliberação 247/08 anexada no projeto.

        ' The path is App6.Path plus GP, the annex name, the user code padded to three digits and
        ' the extension, so user 7 with ANEXO X and .XLS gives GPANEXO X007.XLS. The same template
        ' bytes are written whichever extension is chosen.
        glfNomeArquivo = App6.Path & "\GP" & pnmAnexo & Format6(glbCdUsuario, "000") & If(intTipoExcel = 1, ".XLS", ".SWC")

        ' Deleta o arquivo anterior se existir
        On Error Resume Next
        ' Error 53, file not found, is tolerated so that a first run with no earlier file can
        ' proceed; any other error from Kill goes to TrataErro.
        Kill(glfNomeArquivo)
        If Err.Number <> 53 And Err.Number <> 0 Then
            GoTo TrataErro
        End If

        On Error GoTo TrataErro
        ' The whole byte array is written in binary mode, so each run starts from an unmodified
        ' copy of the template.
        FileOpen6(i, glfNomeArquivo, OpenMode.Binary)
        FilePut6(i, bteArquivoPadrao)

        FileClose6(i)

        funCarregaArquivoPadrao = True

        Exit Function

' Any file error is shown to the user in translated form, and the method returns False.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        funCarregaArquivoPadrao = False

        Exit Function

    End Function

    ''--------------------------------------------------------------
    ''| Rotina: Trata Anexo X						               |
    ''|							                                   |
    ''| Objetivo: Essa rotina imprime o Anexo X                    |
    ''|							                                   |
    ''|--------------------------------------------------------------
    Private Function funTrataAnexoX() As Short

        ' Fills the ANEXO X sheet for positions in SigfisCargoResponsaveis. It follows the same
        ' flow as funTrataAnexoXI but has nine data columns and places its date relative to the
        ' last row.
        funTrataAnexoX = False

        Dim rdsFuncionario As DAORecordset
        Dim rdsUsuario As DAORecordset

        Dim strLinha As String
        Dim vsCampo As String
        Dim rdsAltFicha As DAORecordset
        Dim strNomeOrgao As String
        Dim insLinha As Short


        '
        ' Carregando o arquivo do Modelo
        '
        If funCarregaArquivoPadrao("ANEXO X") Then
            strLinha = "<ME:00,20><MD:01,00><MS:02,50><MI:02,50><CS:01,30><CI:01,30><ORIENT:2>"
            strLinha = strLinha & "<CAMINHOARQUIVO=" & glfNomeArquivo & ">"
            'Coloca a data
            strLinha = strLinha & "<CABECALHODIREITO=<@Data@> <@Hora@>>"

            If supXLSInicializaRelatorio(glfCdRelatorio, strLinha, False) Then
                ' Deletes the ABERTURA sheet and keeps ANEXO X.
                subExcluiPlanilha("ANEXO X")

                ' Seleciona planilha de Abertura
                supXLSSelecionaPlanilha("ANEXO X")

                ' Linha de Trabalho
                insLinha = 9

                vsCampo = UCase(ProcuraPrefeitura())
                supXLSImprimeCelula(vsCampo, 6, 1, , 10)
                ' In this sheet the exercise year goes to row 6, column 9.
                supXLSImprimeCelula(mskdtExercicio, 6, 9, , 10)

                ' Ampulheta ON
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                strLinha = funMontaSQLAnexos(1)

                ' Cria Recordset de Funcionários
                If Not supCreateRecordset(strLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Traduz, glbPlataforma, rdsFuncionario) Then
                    GoTo Finaliza
                End If

                With rdsFuncionario
                    If .EOF Then
                        supSMsgBox("Não existe dados para impressão.", vbExclamation)
                        GoTo Finaliza
                    End If

                    Do Until .EOF
                        ' As in ANEXO XI, rows 9 to 14 come from the template and later rows are
                        ' inserted.
                        If insLinha > 14 Then
                            supXLSInsereLinha(insLinha)
                        End If
                        supXLSImprimeCelula(![nmFuncionario], insLinha, 1)
                        supXLSImprimeCelula(Format6(![nrCPF].Value, "000\.000\.000-00"), insLinha, 2)
                        ' Unlike ANEXO XI, this prints the matrícula in column 3 and truncates the
                        ' position description to 25 characters whatever the position type.
                        supXLSImprimeCelula(![cdMatricula], insLinha, 3)
                        supXLSImprimeCelula(Mid(rdsFuncionario![dsCargo].Value, 1, 25), insLinha, 4)

                        'pega data de admissao -- DtInicioValidade


                        If Not supCreateRecordset(String.Format("SELECT TOP 1 
                	MovimentoAtoLegal.*
                	,DocumentoLegal.DtEmissao
                	,DocumentoLegal.cdNaturezaDocumentoLegal
                	,DocumentoLegal.dtPublicacao
                FROM MovimentoAtoLegal, DocumentoLegal
                WHERE cdmatricula = {0}
                	AND sqContrato = {1}
                	AND cdTipoMovimentoAto = 1
                	AND MovimentoAtoLegal.CdTipoDocumentoLegal = DocumentoLegal.CdTipoDocumentoLegal
                	AND MovimentoAtoLegal.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal
                	AND MovimentoAtoLegal.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal
                ORDER BY cdAtoPessoal DESC", ![cdMatricula].Value, ![sqContrato].Value), _
                                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Traduz, glbPlataforma, rdsAltFicha) Then

                            ' A failing movement lookup ends the method with the False set at its
                            ' start.
                            Exit Function
                        End If


                        ' The lookup keeps only movement type 1 and takes the row with the highest
                        ' cdAtoPessoal for this matrícula and contract; with no such row, columns
                        ' 5 to 7 stay blank.
                        With rdsAltFicha
                            Try
                                If Not .EOF Then
                                    Dim vsNomeMovimento As String
                                    vsNomeMovimento = BuscaDescricao("TipoDocumentoLegal", ![CdTipoDocumentoLegal].Value, "cdTipoDocumentoLegal", "dsTipoDocumentoLegal", "")

                                    ' Column 5 joins the document type code and the first 20
                                    ' characters of its description from TipoDocumentoLegal with a
                                    ' hyphen.
                                    supXLSImprimeCelula(![CdTipoDocumentoLegal].Value & "-" & Mid(vsNomeMovimento, 1, 20), insLinha, 5)

                                    ' Columns 6 and 7 take the validity start date and the
                                    ' publication date as stored.
                                    supXLSImprimeCelula(![DtInicioValidade], insLinha, 6)

                                    supXLSImprimeCelula(![dtPublicacao], insLinha, 7)

                                End If
                            Finally
                                .Close()
                            End Try
                        End With


                        'Pega a Lotação
                        strNomeOrgao = ""
                        ' This uses the same two-step lotação lookup as ANEXO XI and writes the
                        ' result to column 8.
                        If rdsFuncionario![cdlocal].Value > 0 Then
                            strNomeOrgao = LeituraLotacao(AcessaOrgao(rdsFuncionario![cdlocal].Value), glbcdOrganogramaPrincipal)
                        End If
                        supXLSImprimeCelula(strNomeOrgao, insLinha, 8)


                        ' Imprime Data de Rescisão (se extiver)
                        supXLSImprimeCelula(Format6(![dtRescisao].Value, "DD/MM/YYYY"), insLinha, 9)

                        insLinha = insLinha + 1

                        .MoveNext()
                    Loop
                    .Close()
                End With

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                ' Same footer adjustment as in ANEXO XI: a list ending between rows 11 and 14
                ' moves the footer base to row 15.
                If insLinha >= 11 And insLinha < 15 Then insLinha = 15

                '
                ' Coloca nome e Matrícula e Data
                '
                If Not supCreateRecordset("SELECT NmCompletoUsuario, NrMatricula, NmUsuario FROM Usuario WHERE CdUsuario = " & glbCdUsuario, 0, glbDatabase, glbDataBaseODBC, Traduz, glbPlataforma, rdsUsuario) Then
                    Exit Function
                End If

                With rdsUsuario
                    Try
                        If Not .EOF Then
                            supXLSImprimeCelula(If(IsNull(![NmCompletoUsuario].Value) Or Trim(![NmCompletoUsuario].Value) = "", _
                                                ![NmUsuario], ![NmCompletoUsuario]), _
                                                insLinha + 1, 2, , 10)

                            supXLSImprimeCelula(If(Not IsNull(![nrMatricula].Value), ![nrMatricula], ""), insLinha + 2, 2, , 10)
                        End If

                    Finally
                        .Close()
                    End Try

                End With

                ' Here the issue date follows the list: it goes to column 9, two rows below
                ' insLinha, on the same row as the matrícula.
                supXLSImprimeCelula(Format6(Now, "dd/mm/yyyy"), insLinha + 2, 9, , 10)

                supXLSFinalizaRelatorio()

                funTrataAnexoX = True
                Exit Function
Finaliza:
                ' Reached when the employee query fails or returns nothing; the report is
                ' finalized, the form cleared and the result stays False.
                supXLSFinalizaRelatorio()

                ' Limpa Tela
                supLimpaForm(Me.Form)
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the cdLotacao of the Lotacao row for the given local within the organograma of the
    ''' shared selection. It returns an empty string when the query fails or finds no row, and it
    ''' opens and closes the shared snpWork recordset.
    ''' </summary>
    Private Function AcessaOrgao(ByVal PLocal As Object) As String
        If Not supCreateRecordset("Select * from Lotacao where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " and cdLocal = " & PLocal, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Traduz, glbPlataforma, snpWork) Then
            AcessaOrgao = ""
            Exit Function
        End If

        With snpWork
            Try
                If Not .EOF Then
                    AcessaOrgao = ![cdLotacao].Value
                Else
                    AcessaOrgao = ""
                End If
            Finally
                .Close()
            End Try
        End With

    End Function

    '---------------------------------------------------------------------
    ' Rotina..: Button Bar - Limpa		                                  |
    '				                                                      |
    ' Objetivo: Limpar os campos                                        |
    '									                                                    |
    '---------------------------------------------------------------------
    Public Sub sbbButtonBar_Limpa()

        Try

            ' Clears the exercise field and both annex boxes, then restores the reference-month
            ' range and its year, as Form_Load does.
            mskdtExercicio.Clear()
            chkAnexoX.Checked = False
            chkAnexoXI.Checked = False

            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")

            mskdtExercicio.Text = Year(dadosSelecaoFuncionario.dtAte)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            ' Only the "Seleciona" event is handled; any other event name is ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------
    ' Rotina..: cmdSeleciona_Click				           |
    '						                                    |
    ' Objetivo: Aciona a Tela Seleciona				        |
    '							                                 |
    '------------------------------------------------------------
    Private Sub cmdSeleciona_Click()

        Try

            ' Both flags are set to "N" before the selection screen is shown with the shared
            ' selection object.
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            ' Mostra a Tela Seleciona
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' After the selection screen call, the exercise field takes the year of the selected
            ' start date.
            mskdtExercicio.Text = Format6(dadosSelecaoFuncionario.dtDe, "yyyy")

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    '--------------------------------------------------------------------------
    ' Função Exclui a Planilha  						            |
    ' 						            |
    '--------------------------------------------------------------------------

    Private Sub subExcluiPlanilha(ByVal pPlanilha As String)

        ' Only the first two of the ten slots are filled, and the loop visits only those two. Each
        ' listed sheet whose name differs from pPlanilha is deleted, so ANEXO XI removes both
        ' listed sheets and ANEXO X removes only ABERTURA.
        Dim Planilha(9) As String

        Planilha(0) = "ABERTURA" 'Não retirar esta linha, pelo modo de funcionamento 
        Planilha(1) = "ANEXO X"

        For x = 0 To 1
            'Verifica se o nome passado é o mesmo que está no array, para não excluir.
            If pPlanilha <> Planilha(x) Then
                supXLSExcluiPlanilha(Planilha(x))
            End If
        Next

    End Sub

#Region " Controles Visuais "

    'AxMask
    Public WithEvents mskdtExercicio As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' These check boxes choose which annexes sbbButtonBar_Imprime generates.
    ''' </summary>
    Public WithEvents chkAnexoXI As SUControls.ISUCheckBox
    Public WithEvents chkAnexoX As SUControls.ISUCheckBox

#End Region

End Class
