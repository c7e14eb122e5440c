' Builds a fixed-width payroll text file from employee data of the current company and of any
' companies listed in SOLLERIO_EmpresaAgrupada. It first collects the company codes. For each
' company it loads the selected employees into one shared work table, with amounts set to zero,
' then fills the amounts for three payroll types: it updates the loaded row and inserts two more.
' After all companies are done, it reads the whole work table in CPF, registration, contract and
' type order, filters rows by functional situation and writes one line for each row that has a
' nonzero amount. The first company creates the work table, later ones append to it, and the table
' is dropped at the end.
#Region "Option/Imports"
Option Explicit On
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports Torravo.GP.PrestacaoContas.Controller
Imports Torravo.GP.PrestacaoContas.Utils
Imports Torravo.GP.PrestacaoContas.Utils.Enumeradores
#End Region

Partial Public Class clrGeraTCEPE
    Inherits SUControlador

#Region "Atributos"

    'Variáveis
#End Region

#Region "Assistente - Painel Processamento"


#Region "Controls"
#End Region


#End Region

#Region "Assistente - Painel"

#Region "Controls"


#End Region

#End Region


    Private Function funGeraFolhaPagamento() As Short

        ' Despite its name, this String holds the text of each SQL statement in turn and is reused
        ' for every query, insert, update and drop below.
        Dim lonRegistro As String

        ' One-based list of company codes to process; slot 0 is never read, and slot 1 is always
        ' the current company.
        Dim LocEmpresaAgrupada() As Short

        ' Every early Exit Function below returns this 0; the success path at the end assigns
        ' True, which becomes -1 as a Short.
        funGeraFolhaPagamento = 0



        pnlAviso.Caption = "Aguarde... Gerando Folha"


        ' Per-row amounts for one payroll type; they are reset before each of the three passes for
        ' an employee.
        Dim locVlVencimentoBase As Double
        Dim locTpFonteRecurso As Short
        Dim locVlRemuneracaoLiquida As Double
        Dim locVlremuneracaoTotal As Double
        Dim locVlBaseContrPrev As Double
        Dim locVlContrPrev As Double
        Dim locCargarHoraria As Double



        lonRegistro = ""

        'Atribui a Empresas 
        ReDim LocEmpresaAgrupada(1)
        ' The current company goes first so that it is the pass that creates the work table with
        ' SELECT INTO.
        LocEmpresaAgrupada(1) = glbCdEmpresa

        lonRegistro = "SELECT * FROM SOLLERIO_EmpresaAgrupada"
        ' The loop below reads glbSnapShot, so it relies on this call leaving the grouped-company
        ' rows there; on failure the function returns 0 before any work table exists.
        If Not supCreateRecordset(lonRegistro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpFixoFO, glbPlataforma) Then Exit Function


        Do While Not glbSnapShot.EOF

            'Redimensiona o Vetor
            ReDim Preserve LocEmpresaAgrupada(UBound6(LocEmpresaAgrupada, 1) + 1)
            ' The array grows by one element and the new last slot receives the code; with two
            ' grouped companies the list ends as (current, A, B) at indexes 1 to 3.
            LocEmpresaAgrupada(UBound6(LocEmpresaAgrupada, 1)) = glbSnapShot("cdEmpresaAgrupada").Value

            glbSnapShot.MoveNext()

        Loop

        ' One table name, suffixed with Timer6 formatted to six digits, is shared by all
        ' companies, so every company's rows land in the same table, told apart by cdEmpresa.
        locTabWorkAgr = "WorkFolhaPagamento" & Format6(Timer6(), "000000", 0, 0)

        For empresa As Short = 1 To UBound6(LocEmpresaAgrupada, 1)


            ' A cancel stops before the next company; the rows already loaded stay in the work
            ' table until the drop at the end.
            If locCancela Then Exit For

            If empresa > 1 Then
                AbreDatabaseEmpresa(LocEmpresaAgrupada(empresa))
            End If

            'Verifica se existe Organograma Informado
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                ' This writes into the shared selection, so after the first company any later
                ' company reuses the organogram found here instead of looking up its own.
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            'Busca a Máscara do Organograma
            LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

            'Define Nível Máximo do Cabeçalho
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            'Define o Tamanho da Máscara
            LocTamanhoMascara = 0
            ' The header level is the larger of the totalization and page-break levels, for
            ' example 3 and 2 give 3; at level 0 the mask length stays 0.
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
            End If

            'Mostra Texto Avisando da Fase da Apuração de Funcionários
            pnlAviso.Caption = "Aguarde... Selecionando Funcionários (Empresa " & LocEmpresaAgrupada(empresa) & ") "

            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

            locTabelaWork = "Funcionario"   'Default
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
        Or dadosSelecaoFuncionario.inCedencia _
        Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            'Empresas Agrupadas
            lonRegistro = ""

            'Popula Work da Empresa Agrupada
            If empresa <> 1 Then

                ' Later companies append with INSERT … SELECT, and the column order here must
                ' match the SELECT list built below.
                lonRegistro = lonRegistro & "INSERT INTO " _
                         & NomeDatabaseGPWork & ".DBO." _
                         & locTabWorkAgr & "(" _
                         & "[CDEMPRESA]," _
                         & "[Pessoa]," _
                         & "[cdMatricula]," _
                         & "[sqContrato]," _
                         & "[cdCargo]," _
                         & "[nrCPF]," _
                         & "[cdlocal]," _
                         & "[dtAdmissao]," _
                         & "[dtRescisao]," _
                         & "[inSituacaoFuncional]," _
                         & "[cdOrganograma]," _
                         & "[CdLotacao]," _
                         & "[NrNivel]," _
                         & "[vlVencimentoBase]," _
                         & "[tpFonteRecurso]," _
                         & "[vlRemuneracaoLiquida]," _
                         & "[CargaHoraria]," _
                         & "[vlRemuneracaoTotal]," _
                         & "[vlBaseContrPrev]," _
                         & "[vlContrPrev], " _
                         & "[TipoFolha])"

            End If

            ' The company code is written as a literal so that every row can be traced back to its
            ' company within the shared work table.
            lonRegistro = lonRegistro & " Select " & LocEmpresaAgrupada(empresa) & " as cdEmpresa, "

            lonRegistro = lonRegistro & "Pessoa.cdPessoa as Pessoa,"


            lonRegistro = lonRegistro & " Funcionario.cdMatricula,"
            lonRegistro = lonRegistro & " Funcionario.sqContrato,"
            lonRegistro = lonRegistro & " Funcionario.cdCargo,"
            lonRegistro = lonRegistro & " Pessoa.nrCPF,"

            lonRegistro = lonRegistro & " Funcionario.cdLocal, "
            lonRegistro = lonRegistro & " Funcionario.dtAdmissao,"
            lonRegistro = lonRegistro & " Funcionario.dtRescisao,"
            lonRegistro = lonRegistro & " Funcionario.inSituacaoFuncional, "

            lonRegistro = lonRegistro & " Lotacao.cdOrganograma, "
            lonRegistro = lonRegistro & " Lotacao.CdLotacao, "
            lonRegistro = lonRegistro & " Lotacao.NrNivel, "

            ' Amount columns start as zero Money placeholders with TipoFolha 0; the per-employee
            ' loop below overwrites them.
            lonRegistro = lonRegistro & " CAST (0 as Money) as vlVencimentoBase, 0 as  tpFonteRecurso, CAST (0 as Money) as vlRemuneracaoLiquida, 0 as CargaHoraria ,"
            lonRegistro = lonRegistro & " CAST (0 as Money) as vlRemuneracaoTotal,"
            lonRegistro = lonRegistro & " CAST (0 as Money) as vlBaseContrPrev, CAST (0 as Money) as  vlContrPrev, 0 AS TipoFolha "


            ' For the first company the SELECT INTO creates the work table, which is why the
            ' current company must come first in the array.
            If empresa = 1 Then
                lonRegistro = lonRegistro & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            End If

            ' Rows are kept only when the employee joins to a person and to a location in the
            ' chosen organogram, and only when the CPF is nonzero.
            lonRegistro = lonRegistro & " FROM Funcionario, Pessoa , Lotacao  "
            lonRegistro = lonRegistro & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"

            lonRegistro = lonRegistro & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "

            lonRegistro = lonRegistro & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            lonRegistro = lonRegistro & " AND Pessoa.nrCPF <> 0"


            ' Employees terminated before the period start are left out, for example a termination
            ' date before dtDe; rows with no termination date are kept.
            lonRegistro = lonRegistro & " AND (Funcionario.dtRescisao >= #" _
                                      & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#"
            lonRegistro = lonRegistro & " OR Funcionario.dtRescisao IS NULL )"

            lonRegistro = lonRegistro & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            lonRegistro = lonRegistro & " order by NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "

            If locTabelaWork <> "Funcionario" Then
                lonRegistro = subTabWorkFuncionarioSubstituicao(locTabelaWork, lonRegistro)
            End If

            ' On failure the current company's database is reopened before returning 0, so a later
            ' company's database is not left open.
            If Not supCreateRecordset(lonRegistro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpFixoDBA, glbPlataforma, snpProcesso) Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If

            'Seleção dos Dados
            lonRegistro = "SELECT * FROM " & locTabWorkAgr

            ' Only this company's rows are read back, so rows of companies already processed are
            ' not recalculated.
            lonRegistro = lonRegistro & " WHERE cdEmpresa = " & LocEmpresaAgrupada(empresa)
            lonRegistro = lonRegistro & " order by NrCPF, cdMatricula, sqcontrato "

            If Not supCreateRecordset(lonRegistro, 0, glbDatabaseWork, glbDataBaseWorkODBC, snpFixoFO, glbPlataforma, snpProcesso) Then Exit Function

            LocTotalReg = 0

            ' Each employee row of this company is expanded into three payroll types: 0, 1 and 2.
            Do While Not snpProcesso.EOF

                If locCancela Then Exit Do

                ' DoEvents6 lets the cancel flag checked above change while this loop runs.
                DoEvents6()

                LocTotalReg += 1

                pnlAviso.Caption = "Aguarde... Atualizando Folha (Empresa " & LocEmpresaAgrupada(empresa) & ") " & LocTotalReg & " de " & snpProcesso.RecordCount

                If supAmbienteDesktop() Then
                    Me.Form.Refresh()
                End If

                ' Pass 0 fills the row loaded by the SELECT; passes 1 and 2 add new rows with
                ' TipoFolha 1 and 2, so each employee ends up with three rows.
                For linha As Short = 0 To 2
                    ' The reset means that a pass whose reads leave a value untouched writes zero
                    ' and not the previous pass's amount.
                    locVlVencimentoBase = 0
                    locTpFonteRecurso = 0
                    locVlRemuneracaoLiquida = 0
                    locVlremuneracaoTotal = 0
                    locVlContrPrev = 0
                    locVlBaseContrPrev = 0
                    locCargarHoraria = 0

                    LeValorVerba(linha, snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, locVlVencimentoBase, locCargarHoraria)

                    LeValorVerbaLiquido(linha, snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, locVlRemuneracaoLiquida)

                    ' The funding source depends only on the location, so all three passes get the
                    ' same value.
                    locTpFonteRecurso = BuscaSOLLERIO_UnidadeOrcamentaria_GP(snpProcesso("cdlocal").Value)

                    locVlremuneracaoTotal = LeValorRemuneracaoTotal(linha, snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value)

                    ' The RPPS read feeds the contribution base and the Prev read feeds the
                    ' contribution amount.
                    subLeValorVerbaContribuicaoPrev(linha, snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, enuContrPrev.RPPS, locVlBaseContrPrev)

                    subLeValorVerbaContribuicaoPrev(linha, snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, enuContrPrev.Prev, locVlContrPrev)

                    ' At pass 0 only the loaded row exists for this registration, contract and
                    ' company, because the type 1 and 2 rows are inserted after it, so this WHERE
                    ' without TipoFolha hits that single row.
                    If linha = 0 Then
                        lonRegistro = "UPDATE " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
                        ' Money values go through the American-format conversion so that the SQL
                        ' literal uses the decimal form the statement expects.
                        lonRegistro = lonRegistro & " SET vlVencimentoBase = " & supConverteNumeroFormatoAmericano(locVlVencimentoBase)
                        lonRegistro = lonRegistro & ", tpFonteRecurso = " & locTpFonteRecurso
                        lonRegistro = lonRegistro & ", vlRemuneracaoLiquida = " & supConverteNumeroFormatoAmericano(locVlRemuneracaoLiquida)
                        lonRegistro = lonRegistro & ", vlRemuneracaoTotal = " & supConverteNumeroFormatoAmericano(locVlremuneracaoTotal)
                        lonRegistro = lonRegistro & ", CargaHoraria = " & supConverteNumeroFormatoAmericano(locCargarHoraria)
                        lonRegistro = lonRegistro & ", vlBaseContrPrev = " & supConverteNumeroFormatoAmericano(locVlBaseContrPrev)
                        lonRegistro = lonRegistro & ", vlContrPrev = " & supConverteNumeroFormatoAmericano(locVlContrPrev)
                        lonRegistro = lonRegistro & " WHERE cdMatricula = " & snpProcesso("cdMatricula").Value
                        lonRegistro = lonRegistro & " AND sqContrato = " & snpProcesso("Sqcontrato").Value
                        lonRegistro = lonRegistro & " AND cdEmpresa =  " & LocEmpresaAgrupada(empresa)

                    Else
                        ' The identity columns are copied from the loaded row, and only the
                        ' amounts and the TipoFolha (the pass number) differ.
                        lonRegistro = "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr

                        lonRegistro = lonRegistro & "(CDEMPRESA, Pessoa,cdMatricula,sqContrato,cdCargo,nrCPF,cdlocal,dtAdmissao,dtRescisao,inSituacaoFuncional,"
                        lonRegistro = lonRegistro & " cdOrganograma,CdLotacao,NrNivel,vlVencimentoBase,tpFonteRecurso,vlRemuneracaoLiquida,CargaHoraria,"
                        lonRegistro = lonRegistro & "vlRemuneracaoTotal,vlBaseContrPrev,vlContrPrev, TipoFolha )  VALUES "

                        lonRegistro = lonRegistro & "( " & snpProcesso("cdEmpresa").Value & ", "
                        lonRegistro = lonRegistro & snpProcesso("PESSOA").Value & ", "
                        lonRegistro = lonRegistro & snpProcesso("cdMatricula").Value & ", "
                        lonRegistro = lonRegistro & snpProcesso("Sqcontrato").Value & ", "
                        lonRegistro = lonRegistro & snpProcesso("cdCargo").Value & ", "

                        lonRegistro = lonRegistro & snpProcesso("nrCPF").Value & ", "
                        lonRegistro = lonRegistro & snpProcesso("cdlocal").Value & ", "
                        lonRegistro = lonRegistro & "#" & Format6(snpProcesso("dtAdmissao").Value, "mm/DD/YYYY", 0, 0) & "#, "
                        lonRegistro = lonRegistro & "#" & Format6(snpProcesso("dtRescisao").Value, "mm/DD/YYYY", 0, 0) & "#, "

                        lonRegistro = lonRegistro & snpProcesso("inSituacaoFuncional").Value & ", "
                        lonRegistro = lonRegistro & snpProcesso("cdOrganograma").Value & ", "
                        lonRegistro = lonRegistro & snpProcesso("cdLotacao").Value & ", "
                        lonRegistro = lonRegistro & snpProcesso("nrNivel").Value & ", "
                        lonRegistro = lonRegistro & supConverteNumeroFormatoAmericano(locVlVencimentoBase) & ", "
                        lonRegistro = lonRegistro & locTpFonteRecurso & ", "
                        lonRegistro = lonRegistro & supConverteNumeroFormatoAmericano(locVlRemuneracaoLiquida) & ","

                        lonRegistro = lonRegistro & locCargarHoraria & ","
                        lonRegistro = lonRegistro & supConverteNumeroFormatoAmericano(locVlremuneracaoTotal) & ","
                        lonRegistro = lonRegistro & supConverteNumeroFormatoAmericano(locVlBaseContrPrev) & ", "
                        lonRegistro = lonRegistro & supConverteNumeroFormatoAmericano(locVlContrPrev) & ","
                        lonRegistro = lonRegistro & linha

                        lonRegistro = lonRegistro & ")"
                    End If

                    ' A failure here returns 0, leaving any later company's database open and the
                    ' work table in place.
                    If Not supCreateRecordset(lonRegistro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpFixoDBA, glbPlataforma) Then Exit Function
                Next
                snpProcesso.MoveNext()
            Loop
            snpProcesso.Close()
        Next

        ' Switches back to the main company database after the last company, whether the loop
        ' ended normally or by cancel.
        AbreDatabaseEmpresa(glbCdEmpresa)

        ' The file is generated only when no cancel happened during loading.
        If locCancela = 0 Then
            'Gera Arquivo Texto
            locTxtNomeArq = ""

            ' The name is the six-digit UG code, the competence as MMYYYY, then
            ' FolhaPagamento.txt; UG 123 gives the prefix 000123.
            locTxtNomeArq = Format6(glfcdUG, "000000", 0, 0) _
                            & Format6(mskdtCompetencia.FormattedText, "MMYYYY", 0, 0) _
                            & "FolhaPagamento.txt"

            locNroArquivo = AbreArquivo(locTxtNomeArq)

            ' A failed open returns 0 and skips the table drop at the end.
            If locNroArquivo = -1 Then
                Exit Function
            End If

            LocTotalReg = 0

            lonRegistro = "SELECT * FROM " & locTabWorkAgr
            ' TipoFolha is added to the sort so that each employee's three rows come out in type
            ' order 0, 1, 2.
            lonRegistro = lonRegistro & " order by NrCPF, cdMatricula, sqcontrato, TipoFolha"


            If Not supCreateRecordset(lonRegistro, 0, glbDatabaseWork, glbDataBaseWorkODBC, snpFixoFO, glbPlataforma, snpProcesso) Then Exit Function

            Do While Not snpProcesso.EOF

                If locCancela Then Exit Do

                DoEvents6()

                LocTotalReg += 1

                pnlAviso.Caption = "Aguarde... Gerando Folha " & LocTotalReg & " de " & snpProcesso.RecordCount

                If supAmbienteDesktop() Then
                    Me.Form.Refresh()
                End If

                ' Each situation 1 to 4 whose selection flag is off makes rows with that situation
                ' jump to ProximoReg; rows with any other situation value are never skipped here.
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                    If snpProcesso("inSituacaoFuncional").Value = 1 Then GoTo ProximoReg
                End If
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                    If snpProcesso("inSituacaoFuncional").Value = 2 Then GoTo ProximoReg
                End If
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                    If snpProcesso("inSituacaoFuncional").Value = 3 Then GoTo ProximoReg
                End If
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                    If snpProcesso("inSituacaoFuncional").Value = 4 Then GoTo ProximoReg
                End If

                LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

                ' The record starts with six literal zeros, followed by a 15-character contract
                ' key.
                LocRegistro = "000000"

                ' An upper bound of 1 means no grouped companies were found, so the company code
                ' is left out of the key.
                If UBound6(LocEmpresaAgrupada, 1) = 1 Then

                    ' Registration and two-digit contract are joined and then padded to 15 digits;
                    ' registration 1234 with contract 1 gives 123401, written as 000000000123401.
                    LocRegistro = LocRegistro + Format6(snpProcesso("cdMatricula").Value & Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "000000000000000", 0, 0)
                Else
                    ' With grouped companies, a four-digit company code plus 11 digits keeps the
                    ' key at 15 characters; company 7 with 123401 gives 0007 followed by
                    ' 00000123401.
                    LocRegistro = LocRegistro + Format6(snpProcesso("cdEmpresa").Value, "0000", 0, 0) & Format6(snpProcesso("cdMatricula").Value & Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "00000000000", 0, 0)
                End If

                ' Eight characters: the company and the job code, four digits each, so company 7
                ' with job 15 gives 00070015.
                LocRegistro = LocRegistro & Format6(Format6(snpProcesso("cdEmpresa").Value, "0000", 0, 0) & Format6(snpProcesso("cdCargo").Value, "0000", 0, 0), "@@@@@@@@", 0, 0)


                ' The CPF is zero-padded to 11 digits.
                LocRegistro = LocRegistro + Format6(Format6(snpProcesso("nrCPF").Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)

                ' Characters 1–2 and 4–7 of the competence text give MMYYYY, assuming a two-digit
                ' month, a separator and a four-digit year.
                LocRegistro = LocRegistro + Mid$(mskdtCompetencia.FormattedText, 1, 2)
                LocRegistro = LocRegistro + Mid$(mskdtCompetencia.FormattedText, 4, 4)

                ' The type and the funding source are one character each, and the workload is
                ' three digits.
                LocRegistro = LocRegistro + Format6(Format6(snpProcesso("TipoFolha").Value, "0", 0, 0), "@", 0, 0)
                LocRegistro = LocRegistro + Format6(Format6(snpProcesso("tpFonteRecurso").Value, "0", 0, 0), "@", 0, 0)
                LocRegistro = LocRegistro + Format6(Format6(snpProcesso("cargahoraria").Value, "000", 0, 0), "@@@", 0, 0)
                ' Each contribution value takes 16 characters: 13 integer digits, the separator
                ' and two decimals.
                LocRegistro = LocRegistro + Format6(Format6(snpProcesso("vlBaseContrPrev").Value, "0000000000000.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0)
                LocRegistro = LocRegistro + Format6(Format6(snpProcesso("vlContrPrev").Value, "0000000000000.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0)
                ' With every field at its width the line is 89 characters:
                ' 6+15+8+11+2+4+1+1+3+16+16+6.
                LocRegistro = LocRegistro + "000000"

                ' A row is written only if one of these four amounts is positive; vlVencimentoBase
                ' and vlRemuneracaoTotal are not part of this test or of the record.
                If snpProcesso("vlBaseContrPrev").Value > 0 _
                Or snpProcesso("vlContrPrev").Value > 0 _
                Or snpProcesso("cargahoraria").Value > 0 _
                Or snpProcesso("vlremuneracaoliquida").Value > 0 _
        Then
                    TiraEnter()
                    FilePrintLine6(1, LocRegistro)
                End If
' Rows filtered out by situation land here and advance without being written.
ProximoReg:
                snpProcesso.MoveNext()
            Loop

            snpProcesso.Close()

        End If

        'fecha o arquivo
        FileClose6(locNroArquivo)
        ' Cancel during the file phase still closes the file, but the function then keeps its
        ' return value of 0.
        If Not locCancela Then
            funGeraFolhaPagamento = True
        End If


        'APAGAR TABELA (TABWORK)
        lonRegistro = "Drop Table " & locTabWorkAgr
        ' The shared work table is dropped after both normal completion and cancel, but not after
        ' the early returns above.
        supCreateRecordset(lonRegistro, 128, glbDatabaseWork, glbDataBaseWorkODBC, snpFixoDBA, glbPlataforma)

    End Function

End Class
