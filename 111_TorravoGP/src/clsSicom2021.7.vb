' Generates the monthly SICOM payroll files for the current company and for every company in
' TCMG_EMPRESAS_AGRUPADAS, one competence at a time from the start to the end month on the form.
' For each month, Gera first validates the required settings for each company. It then gathers the
' people of all companies into one shared work table and records or reuses a logical-download
' (baixa lógica) entry. Next it calls the mGera* generators in a fixed order, each writing its CSV
' to the chosen folder, and optionally zips the CSVs. Any error, cancellation or criticism ends in
' one cleanup block that drops the work tables and deletes the loose CSV files.
Imports GP.Comum
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Friend Class clsSicom2021
    Implements ISicomGera

    ''' <summary>
    ''' Drives the whole generation and reports to the caller's form through pnlAviso and
    ''' cmdCancelaProcesso. Progress depends on glfCancelaGeracao, which is checked between steps.
    ''' Class properties such as Diretorio, CdEmpresa, IdDataCompetencia, IdResponsavel and
    ''' BaixaLogica must be set before each mGera* call, because the generators take little else as
    ''' arguments.
    ''' </summary>
    Sub Gera(ByRef parFrm As Object, ByVal dadosSelecaoFuncionario As Seleciona) Implements ISicomGera.Gera
        Dim rsWork As DAORecordset
        Dim PrRegistro As Short
        Dim RetWork As Integer
        Dim rsPais As DAORecordset
        Dim pdtDe As String = ""
        Dim StrDtAte As String = ""
        Dim WorkFuncionarios As String = ""
        Dim RetEmpresa As Short
        Dim NomeArquivoZip As String = "" 'Incluido 99765
        Dim aCdEmpresa() As Short
        Dim ContEmpresa As Short
        Dim pWork As String = "" '97013  
        Dim WorkPessoa As String = ""
        Dim erroBaixaLogica As String = ""
        Dim dirDestino As String = ""
        Dim strDtRef As String = ""

        ' Any runtime error goes to Trata_Erro, which shows the translated message and then runs
        ' the shared Cancelado2 cleanup.
        On Error GoTo Trata_Erro

        parFrm.cmdCancelaProcesso.Visible = True

        Dim dtBaixaLogica As New clsBaixaLogicaMG

        Dim objRelatorio As New clsRelatorioCriticas

        glbRelatorioCancelado = False

        ' Both the logical-download helper and this class are initialized before any query, so
        ' later Sicom and Critica calls start from fresh state.
        dtBaixaLogica.Inicializa()

        Inicializa()

        parFrm.pnlAviso.Visible = True
        parFrm.cmdCancelaProcesso.Visible = True
        parFrm.pnlAviso.Caption = "Aguarde... Inicializando a Geração"
        parFrm.pnlAviso.Refresh()

        ' Lets the form repaint the warning panel and handle a click on the cancel button before
        ' the first database work.
        DoEvents6()

        ' The array is used 1-based, so index 0 stays unused. Element 1 is always the current
        ' company, which keeps its database open; grouped companies are appended after it.
        ReDim aCdEmpresa(1)
        aCdEmpresa(1) = glbCdEmpresa

        glbSQL = "SELECT * FROM TCMG_EMPRESAS_AGRUPADAS"

        'busca outras empresas para geração concomitante
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma) Then
            ' The method returns here before anything has been generated or created.
            Exit Sub
        End If

        ' Each grouped row adds one slot. For example, two rows in TCMG_EMPRESAS_AGRUPADAS give
        ' UBound 3: the current company plus the two grouped ones.
        Do While Not glbSnapShot.EOF
            ReDim Preserve aCdEmpresa(UBound6(aCdEmpresa, 1) + 1)
            aCdEmpresa(UBound6(aCdEmpresa, 1)) = glbSnapShot("CD_EMPRESA").Value
            glbSnapShot.MoveNext()
        Loop

        ' The competence mask is prefixed with "01/", so the start month becomes its first day in
        ' DD/MM/YYYY form.
        pdtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)
        IdDataCompetencia = Sicom.BuscaIDCompetencia(pdtDe)
        ' Stays True only if every company passes validation. All companies are checked first, so
        ' the criticism report covers all of them before the process stops.
        Dim flgGravancao As Boolean = True

        Dim IdData As Integer = Sicom.BuscaIDCompetencia(pdtDe)

        'Rotina que verifica parametros obrigatórios
        For ContEmpresa = 1 To UBound6(aCdEmpresa, 1)

            If glfCancelaGeracao Then Exit For

            ' Company 1 is the one already open; every other company needs its own database opened
            ' before it can be validated.
            If ContEmpresa > 1 Then
                AbreDatabaseEmpresa(aCdEmpresa(ContEmpresa))
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Verificando Parametrizações Obrigatórias na Empresa " & aCdEmpresa(ContEmpresa)

            ' The first company is validated with code 0 and the others with their own code, over
            ' the user's full dtDe to dtAte range.
            If Critica.ValidarParametrizacaoObrigatorias(If(ContEmpresa <= 1, 0, aCdEmpresa(ContEmpresa)), Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0), Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0), "", "", "", "", "", "") = False Then

                flgGravancao = False

            End If

        Next ContEmpresa

        ' On any validation failure, the report is printed and the current company's database is
        ' reopened. The process ends before the destination folder is even checked.
        If flgGravancao = False Then
            supSMsgBox("Parametrizações não foram informadas." & vbCr & "Processo cancelado.", vbExclamation)
            objRelatorio.Imprime(Critica, Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0))
            AbreDatabaseEmpresa(glbCdEmpresa)
            Exit Sub
        Else
            AbreDatabaseEmpresa(glbCdEmpresa)
        End If

        ' An invalid destination folder puts focus back on the drive field, and nothing is
        ' generated.
        If Sicom.funValidaCaminhoDestino(parFrm.DirArquivo.Path) Then
            dirDestino = parFrm.DirArquivo.Path
        Else
            supVoltaCampo(parFrm.DriveArquivo)
            Exit Sub
        End If

        Dim fmtArqAntigo As Boolean = False

        ' Zero-padded YYYYMM strings sort like numbers, so plain string comparison checks that
        ' both selection dates lie inside the fixed window. Only then are the files treated as the
        ' old layout.
        If Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM", 0, 0) >= "201301" And
               Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM", 0, 0) <= "201602" And
               Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM", 0, 0) >= "201301" And
               Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM", 0, 0) <= "201602" Then
            fmtArqAntigo = True
        End If

        parFrm.pnlAviso.Caption = ""

        ' 74055
        glfCancelaGeracao = False

        ' The real work sits in the Else branch. The Cancelado label is inside it, so jumping
        ' there shows the cancel message and then falls through to the Cancelado2 cleanup.
        If glfCancelaGeracao = True Then
        Else

            ' StrDtAte is set to the last day of dtAte's month: the first day plus one month minus
            ' one day. For a dtAte on day 15 of a 30-day month, this gives day 30.
            If Format6(dadosSelecaoFuncionario.dtAte, "DD", 0, 0) <> UltimoDiaMes(Month(dadosSelecaoFuncionario.dtAte), Year(dadosSelecaoFuncionario.dtAte)) Then
                StrDtAte = DateAdd6("D", -1, DateAdd6("M", 1, Format6("01" & "/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "DD/MM/YYYY", 0, 0)))
            End If

            pdtDe = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            StrDtAte = Format6(StrDtAte, "dd/mm/yyyy", 0, 0)
            ' glbDtRef is saved and then walked month by month from dtDe to the end competence. It
            ' is restored after the loop.
            strDtRef = glbDtRef
            glbDtRef = pdtDe

            Do While Format6(glbDtRef, "yyyymm", 0, 0) <= Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm", 0, 0)
                ' The closed-calculation check runs only in the month whose full date equals the
                ' saved reference date. If that month is not closed, the whole generation is
                ' refused.
                If Format6(strDtRef, "YYYYMMDD", 0, 0) = Format6(glbDtRef, "YYYYMMDD", 0, 0) Then
                    If Not VerificaCalculoFechado(0, 9) Then
                        supSMsgBox("Somente é permitido gerar arquivos de competências fechadas.", vbExclamation)
                        Exit Sub
                    End If
                End If
                glbDtRef = DateAdd6("m", 1, glbDtRef)
            Loop

            ' Puts the reference date back so that the code after the walk sees the value the
            ' caller had.
            glbDtRef = strDtRef

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivos Sicom"
            parFrm.Refresh()

            ' Appending the Timer6 value, formatted to six digits, gives each run its own
            ' work-table names in the shared work database.
            WorkFuncionarios = "SICOMWORK" & Format6(Timer6(), "000000", 0, 0)
            WorkPessoa = "PessoaWRK" & Format6(Timer6(), "000000", 0, 0)
            ' pdtDe was overwritten with the full dtDe above, so it is reset to the first day of
            ' the start competence before the month loop.
            pdtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)

            ' One pass per competence. pdtDe advances only after a month finishes without
            ' criticisms; every other outcome leaves the loop through a GoTo.
            While Format6(pdtDe, "yyyymm", 0, 0) <= Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm", 0, 0)

                SetCompetenciaGeracaoAtual(pdtDe)

                If glfCancelaGeracao Then
                    GoTo Cancelado2
                End If

                ' 103091
                '104089 alteração funcionarioWork para Work + Timer porque cai em milhares no banco gp
                glbSQL = "Drop Table " & WorkFuncionarios
                ' Dropping first clears any table of the same name left from an earlier pass. A
                ' failure is ignored, because on the first pass the table usually does not exist
                ' yet.
                If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoOutros, glbPlataforma) Then
                End If
                '102745
                glbSQL = "Drop Table " & WorkPessoa
                If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoOutros, glbPlataforma) Then
                End If

                DoEvents6()

                '97013  inicio            
                For ContEmpresa = 1 To UBound6(aCdEmpresa, 1)

                    If glfCancelaGeracao Then Exit For

                    If ContEmpresa > 1 Then
                        ' A grouped company whose database cannot be opened is skipped, so its
                        ' people are missing from the shared work table for that month.
                        If Not AbreDatabaseEmpresa(aCdEmpresa(ContEmpresa)) Then Continue For
                    End If


                    ' Verifica Parametrização da Empresa
                    If Format6(pdtDe, "YYYYMM", 0, 0) > Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "YYYYMM", 0, 0) Then

                        ' The first month keeps the user's selection dates. Each later month moves
                        ' dtDe to its own first day and StrDtAte to its own last day.
                        dadosSelecaoFuncionario.dtDe = Format6(pdtDe, "dd/mm/yyyy", 0, 0)
                        StrDtAte = DateAdd6("D", -1, DateAdd6("M", 1, Format6(pdtDe, "dd/mm/yyyy", 0, 0)))

                        ' The bounds are strict here. Inside the old-layout window, the month's
                        ' data is copied from the previous competence before validation.
                        If fmtArqAntigo = True And Format6(pdtDe, "YYYYMM", 0, 0) > "201301" And Format6(pdtDe, "YYYYMM", 0, 0) < "201602" Then
                            COMPETENCIA = Format6(pdtDe, "dd/mm/yyyy", 0, 0)
                            CopiaDadosCompetenciaAnterior()
                        End If

                        ' Each later month is revalidated for each company. A failure reopens the
                        ' main database, prints the report for that month and goes straight to
                        ' cleanup.
                        If Critica.ValidarParametrizacaoObrigatorias(If(ContEmpresa <= 1, 0, aCdEmpresa(ContEmpresa)), Format6(pdtDe, "dd/mm/yyyy", 0, 0), Format6(DateAdd6("D", -1, DateAdd6("M", 1, pdtDe)), "dd/mm/yyyy", 0, 0), "", "", "", "", "", "") = False Then
                            supSMsgBox("Parametrizações não foram informadas." & vbCr & "Processo cancelado.", vbExclamation)
                            AbreDatabaseEmpresa(glbCdEmpresa)
                            objRelatorio.Imprime(Critica, Format6(pdtDe, "dd/mm/yyyy", 0, 0))
                            GoTo Cancelado2
                        End If


                    End If

                    ' ID GERAÇÃO SICOM
                    Sicom.BuscaIDCompetencia(pdtDe)

                    parFrm.pnlAviso.Caption = "Aguarde... Selecionando Funcionários (Empresa " & CStr(aCdEmpresa(ContEmpresa)) & ")"
                    parFrm.Refresh()
                    pWork = "Funcionario"

                    ' By default the query reads the live Funcionario table. If dtAte falls in a
                    ' different month than the reference date, or the cedência or função filters
                    ' are set, a snapshot work table is built and the SQL is later rewritten to
                    ' use it.
                    If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                        pWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                        subTabWorkFuncionarioCriacao(pWork, dadosSelecaoFuncionario, False, False, False)
                    End If

                    glbSQL = ""
                    ' The first company creates the person work table with SELECT INTO. Later
                    ' companies append with INSERT INTO using this 27-column list, so the SELECT
                    ' below must keep exactly this column order.
                    If ContEmpresa > 1 Then
                        glbSQL = glbSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & WorkPessoa & " ( [CDEMPRESA], [TIPOREGISTRO] , [CDMATRICULA], [SQCONTRATO], [DTINCLUSAO], [DATEXCLUSÃO], [DATEFETEXERCICIO], [CDDESLIGAMENTO], [DATCONCESSAOAPOSENTADORIAPENSAO], [CDCI], " & _
        " [INCONTRIBUIINSS], [DTFIMCONTRATO], [DTCALCRESCISAO], [INDSITUACAOSERVIDORPENSIONISTA], [CDFUNCAOCARGO], [INDADMISSAO], [NRPROCESSOJUDICIALADMISSAO], [INDSEXO], [DSCCARGO], " & _
        " [DSCLOTACAO], [DATANASCIMENTO], [NUMCPF], [NRODOCUMENTO], [TIPODOCUMENTO] ,[NOME], [CDPESSOA], [DEDICEXCL] ) "
                    End If

                    ' DISTINCT over the wrapped subquery removes rows that the joins and the OR
                    ' branch below may repeat.
                    glbSQL = glbSQL & " Select  distinct * "
                    If ContEmpresa = 1 Then
                        glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & WorkPessoa
                    End If
                    glbSQL = glbSQL & " from ( "

                    ' Every row carries its company code, so people from grouped companies can be
                    ' told apart in the shared table. The record type is fixed at 10.
                    glbSQL = glbSQL & " SELECT " & CStr(aCdEmpresa(ContEmpresa)) & " as cdEmpresa, " & _
                    " 10 as tipoRegistro, "

                    glbSQL = glbSQL & " Funcionario.cdMatricula , " & _
                       "Funcionario.sqcontrato, " & _
                       "Funcionario.dtInclusao,"


                    glbSQL = glbSQL & " Funcionario.dtRescisao as datExclusão, "

                    glbSQL = glbSQL & " Funcionario.dtAdmissao as datEfetExercicio," & _
                    " Funcionario.CdDesligamento,"       'cdDesligamento int (5), 

                    ' Functional situation 3 uses the admission date. A retiree whose retirement
                    ' date is on or before dtAte uses that date; everyone else gets NULL.
                    glbSQL = glbSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3  THEN Funcionario.dtAdmissao " & _
                    " ELSE CASE WHEN Funcionario.InAposentado = 'S' "

                    ' Dates go into the SQL month-first between # delimiters, the same style used
                    ' by every date literal in this query.
                    glbSQL = glbSQL & "      AND Funcionario.DtAposentadoria <= #" & Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & "      THEN Funcionario.DtAposentadoria "
                    glbSQL = glbSQL & "      ELSE NULL END"

                    glbSQL = glbSQL & " END    AS datConcessaoAposentadoriaPensao,"       'datConcessaoAposentadoriaPensao date,
                    glbSQL = glbSQL & " Funcionario.cdCI," & _
                               " Funcionario.inContribuiINSS," & _
                               " Funcionario.dtFimContrato," & _
                               " Funcionario.dtCalcRescisao,"

                    '104584
                    glbSQL = glbSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3  THEN 'P' " & _
                    " ELSE CASE WHEN Funcionario.inSituacaoFuncional = 4 THEN 'O' " & _
                    " ELSE CASE WHEN Funcionario.InAposentado = 'S' "

                    ' The nested CASE maps situation 3 to 'P' and situation 4 to 'O'. A retiree
                    ' whose retirement date is on or before dtAte gets 'I', and anyone else gets
                    ' 'A'. The three ENDs close the three CASE levels.
                    glbSQL = glbSQL & " AND Funcionario.DtAposentadoria <= #" & Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & " THEN 'I' " '104584
                    glbSQL = glbSQL & " ELSE 'A' END  END END AS indSituacaoServidorPensionista, "

                    glbSQL = glbSQL & " Funcionario.cdFuncaoCargo," & _
                           " Funcionario.indAdmissao," & _
                           " Funcionario.nrProcessoJudicialAdmissao," & _
                           " P.TpSexo as indSexo," & _
                           " C.dsCargo AS dscCargo," & _
                           " L.nmLotacao as dscLotacao," & _
                           " P.dtNascimento as dataNascimento," & _
                           " P.NrCpf as numCPF,"

                    '96722
                    Dim CodPaisBrasil As Short = 0
                    ' The code used in the document conditions below is picked here. It is 105
                    ' when the license check passes and Pais has that code; otherwise it is 1.
                    If supLeLicencaModulos(7, False) Then
                        supConsultaSQL("select cdPais from Pais where cdPais = 105 ", 0, glbDatabaseEmpresaODBC, rsPais)
                        If Not rsPais.EOF Then
                            CodPaisBrasil = 105
                        Else
                            CodPaisBrasil = 1
                        End If
                        ' Only the licensed branch opens rsPais, so it is the only branch that
                        ' closes it.
                        rsPais.Close()
                    Else
                        CodPaisBrasil = 1
                    End If

                    ' A person is sent with the foreign ID when that ID is filled and the birth
                    ' country passes the check. With code 105, the country must differ from it and
                    ' be above zero; otherwise it must exceed 1. Everyone else is sent with the
                    ' CPF cast to text.
                    glbSQL = glbSQL & " CAST(CASE WHEN P.nrIdentidadeEstrangeiro <> '' AND  P.cdPaisNascimento "
                    If CodPaisBrasil = 105 Then
                        glbSQL = glbSQL & " <> " & CodPaisBrasil & " AND P.CDPAISNASCIMENTO > 0 "
                    Else
                        glbSQL = glbSQL & " >  " & CodPaisBrasil
                    End If

                    glbSQL = glbSQL & " THEN P.nrIdentidadeEstrangeiro ELSE CAST ( P.NrCpf AS VARCHAR(20)) END AS VARCHAR(20)) as nroDocumento,"

                    ' This repeats the condition used for nroDocumento, so type 3 always goes with
                    ' the foreign ID and type 1 with the CPF. Change both conditions together.
                    glbSQL = glbSQL & " CASE WHEN P.nrIdentidadeEstrangeiro <> ''  AND  P.cdPaisNascimento "
                    If CodPaisBrasil = 105 Then
                        glbSQL = glbSQL & " <> " & CodPaisBrasil & " AND P.CDPAISNASCIMENTO > 0 "
                    Else
                        glbSQL = glbSQL & " >  " & CodPaisBrasil
                    End If

                    glbSQL = glbSQL & " THEN 3 ELSE 1 END AS tipoDocumento,"

                    glbSQL = glbSQL & " P.nmPessoa as nome "

                    glbSQL = glbSQL & " , Funcionario.cdPessoa"

                    glbSQL = glbSQL & " , C.dedicExcl AS DEDICEXCL"

                    glbSQL = glbSQL & " FROM Funcionario "
                    glbSQL = glbSQL & " LEFT JOIN Cargo C ON (C.CDCARGO = Funcionario.cdCargo)"
                    glbSQL = glbSQL & " LEFT JOIN Pessoa P ON (P.cdPessoa = Funcionario.cdpessoa )"
                    glbSQL = glbSQL & " LEFT JOIN Lotacao L ON (Funcionario.CdLocal = L.cdLocal)"

                    ' Comparing a Lotacao column in WHERE drops employees with no matching Lotacao
                    ' row, even though the join is a LEFT JOIN.
                    glbSQL = glbSQL & " Where L.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                    ' People without a CPF are left out of the file.
                    glbSQL = glbSQL & " AND P.nrCPF <> 0" '-- não gera TCE

                    ' Adds the user's selection filters, written against pWork.
                    glbSQL = glbSQL & funSQLSelecao(pWork, dadosSelecaoFuncionario)
                    ' Keeps only employees admitted by the last day of the competence month.
                    glbSQL = glbSQL & " AND (Funcionario.dtAdmissao <= #" & _
                        Format6(DateAdd6("D", -1, DateAdd6("M", 1, pdtDe)), "mm/dd/yyyy", 0, 0) & "#)"

                    ' Keeps an employee if the dismissal date is not before dtDe, where a missing
                    ' date is treated as far in the future. It also keeps an employee who has a
                    ' financial header for the dtDe competence, even if dismissed earlier.
                    glbSQL = glbSQL & " AND ("
                    glbSQL = glbSQL & "         (COALESCE(Funcionario.dtRescisao, '12/31/2999') >= #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL = glbSQL & "      OR ((SELECT COUNT(*) FROM FichaFinanceiraHeader FH"
                    glbSQL = glbSQL & "            Where FH.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & "            AND FH.sqContrato = Funcionario.sqcontrato"
                    glbSQL = glbSQL & "          AND FH.dtCompetencia = #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#) > 0)"
                    glbSQL = glbSQL & "      )"

                    ' When a snapshot table is in use, table references in the SQL built so far
                    ' are rewritten to point at it.
                    If pWork <> "Funcionario" Then
                        glbSQL = subTabWorkFuncionarioSubstituicao(pWork, glbSQL)
                    End If


                    ' This branch is added after the substitution and refers to pWork directly. It
                    ' is ORed with the whole preceding WHERE, so a row is also kept when some
                    ' Funcionario record names it as titular and matches the selection filters.
                    glbSQL = glbSQL & "      OR (Exists(Select cdMatricula from Funcionario f1 where f1.cdMatriculaTitular = " & pWork & ".cdMatricula and "
                    glbSQL = glbSQL & "                                                                f1.sqContratoTitular = " & pWork & ".sqContrato "
                    glbSQL = glbSQL & funSQLSelecao(pWork, dadosSelecaoFuncionario)
                    glbSQL = glbSQL & "          ))"

                    ' SQL Server requires an alias on the derived table wrapped by the outer
                    ' SELECT DISTINCT.
                    glbSQL = glbSQL & " ) as teste"

                    'Criação do recordset
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoOutros, glbPlataforma, rsWork) Then
                        ' On failure, the current company's database is reopened before leaving,
                        ' so the application is not left on a grouped company.
                        AbreDatabaseEmpresa(glbCdEmpresa)
                        Exit Sub
                    End If


                    ' Removes every single quote from names in the shared table. A name containing
                    ' an apostrophe is stored without it.
                    glbSQL = " UPDATE " & NomeDatabaseGPWork & ".DBO." & WorkPessoa
                    glbSQL = glbSQL & " SET Nome =  REPLACE(Nome, '''', '' ) "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoOutros, glbPlataforma, rsWork) Then
                        AbreDatabaseEmpresa(glbCdEmpresa)
                        Exit Sub
                    End If
                Next

                ' After the per-company loop, the main company's database is reopened so the
                ' identifier lookups and generators run against it.
                AbreDatabaseEmpresa(glbCdEmpresa)

                Dim pIdResponsavel As Integer = Sicom.BuscarIdResponsavel(pdtDe)

                Dim IdOrgao As Integer = Sicom.BuscarIdOrgao()
                Dim CdOrgao As Integer = 0
                CdOrgao = Sicom.BuscarCDOrgao()

                If glfCancelaGeracao Then
                    GoTo Cancelado2
                End If

                DoEvents6()

                ' This exit goes through Cancelado, which shows the cancel message before the
                ' cleanup. The exit just above skips the message.
                If glfCancelaGeracao Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If
                ' The generators read these shared properties instead of taking them as arguments,
                ' so they must be set again on each month's pass.
                Diretorio = dirDestino
                CdEmpresa = glbCdEmpresa
                IdDataCompetencia = Sicom.BuscaIDCompetencia(pdtDe)
                IdResponsavel = pIdResponsavel

                'REGRA DE NEGOCIO PARA TODAS AS GERAÇÕES
                '1 - Se for carga Inicial é permitido
                '2 - Se Nâo for carga Inicial so poderar gerar geração posterior = a última Competência gerada
                EhCargaInicial = Sicom.EhCargaIncial(IdDataCompetencia)
                ' A month that is not an initial load can be generated only if the
                ' logical-download helper allows it. Its message explains the refusal and
                ' generation stops.
                If EhCargaInicial = False Then

                    If Not dtBaixaLogica.PodeGerarArquivo(IdDataCompetencia, erroBaixaLogica) Then

                        supSMsgBox(erroBaixaLogica, vbInformation)
                        GoTo Cancelado2

                    End If

                End If
                '-------------------------------------------------------

                '97013
                'Busca Baixa logica
                If Not dtBaixaLogica.ExisteCompetenciaAtual(IdDataCompetencia, RetWork) Then

                    ' Código Empresa Agrupadora C-000088.2021
                    If Sicom.EhEmpresaAgrupadora(glbCdEmpresa) = False Then
                        ' A new logical-download row is created when none exists for the
                        ' competence. A grouping company stores its own code in the last argument;
                        ' any other company stores 0.
                        RetWork = dtBaixaLogica.InsertBaixaLogica(pIdResponsavel, 0, IdOrgao, IdDataCompetencia, 0)
                    Else
                        ' Insere a empresa matriz que é uma TCE também Autônoma C-000088.2021
                        RetWork = dtBaixaLogica.InsertBaixaLogica(pIdResponsavel, 0, IdOrgao, IdDataCompetencia, glbCdEmpresa)
                    End If
                Else

                    ' An existing entry is reused. Its earlier data is deleted first, so
                    ' regenerating a month replaces it instead of adding to it.
                    dtBaixaLogica.DeletaBaixaLogicaDados(RetWork)

                End If

                ' The id, new or reused, becomes the class-level id the generators write against.
                IdBaixaLogica = RetWork

                If glfCancelaGeracao Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If

                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo IDE"
                parFrm.Refresh()

                BaixaLogica = dtBaixaLogica ' Baixa Lógica
                ' The generators run in a fixed order: IDE, Pessoa, Vínculos, Afastamentos, TEREM,
                ' Folha, Respinf and Consid. A return of -99 from any of them is handled like a
                ' user cancellation.
                RetEmpresa = mGeraIDE(CInt(Year(pdtDe)), CInt(Month(pdtDe)))

                DoEvents6()
                If glfCancelaGeracao Or RetEmpresa = -99 Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If

                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Pessoa"
                parFrm.Refresh()
                BaixaLogica = dtBaixaLogica ' Baixa Lógica
                ' This generator and the ones that follow read the shared person work table built
                ' above for all companies.
                RetEmpresa = mGeraPessoa(WorkPessoa)

                DoEvents6()
                If glfCancelaGeracao Or RetEmpresa = -99 Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If

                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Vínculos"
                parFrm.Refresh()
                BaixaLogica = dtBaixaLogica ' Baixa Lógica
                RetEmpresa = mGeraVinculo(WorkPessoa)

                DoEvents6()
                If glfCancelaGeracao Or RetEmpresa = -99 Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If

                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Afastamentos"
                parFrm.Refresh()
                BaixaLogica = dtBaixaLogica ' Baixa Lógica
                RetEmpresa = mGeraAFAST(WorkPessoa)

                DoEvents6()
                If glfCancelaGeracao Or RetEmpresa = -99 Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If

                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Terem"
                parFrm.Refresh()
                RetEmpresa = mGeraTEREM(CInt(Year(pdtDe)), CInt(Month(pdtDe)))
                DoEvents6()
                If glfCancelaGeracao Or RetEmpresa = -99 Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If

                ' COMPETENCIA is set to the current month just before the payroll generator runs.
                COMPETENCIA = pdtDe
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Folha"
                parFrm.Refresh()
                RetEmpresa = mGeraFLPGO(WorkPessoa)
                DoEvents6()

                If glfCancelaGeracao Or RetEmpresa = -99 Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If

                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Respinf"
                parFrm.Refresh()
                Diretorio = dirDestino
                ' Besides the year and month, this generator receives the work table and the
                ' selection, whose dtDe was moved to the current month for every month after the
                ' first.
                RetEmpresa = mGeraRespinf(CInt(Year(pdtDe)), CInt(Month(pdtDe)), WorkPessoa, dadosSelecaoFuncionario)
                DoEvents6()
                If glfCancelaGeracao Or RetEmpresa = -99 Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If

                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Consid"
                parFrm.Refresh()
                RetEmpresa = mGeraCONSID()
                If glfCancelaGeracao Or RetEmpresa = -99 Then
                    Cancelar = glfCancelaGeracao
                    GoTo Cancelado
                End If

                ' Criticisms from any generator stop the run after the report is printed. The
                ' month is not advanced, and the cleanup deletes its CSV files.
                If Critica.PossuiCriticas Then

                    supSMsgBox("Ocorreram críticas. Verifique.", vbExclamation)

                    objRelatorio = New clsRelatorioCriticas
                    objRelatorio.Imprime(Critica, Format6(pdtDe, "dd/mm/yyyy", 0, 0))

                    GoTo Cancelado2

                Else

                    '97845

                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                        ' Zipping happens only with filter option "T". Without it, each month's
                        ' CSV files stay in the folder and are overwritten by the next month.
                        parFrm.pnlAviso.Caption = String.Format("Aguarde... Gerando Arquivo {0}", NomeArquivoZip)
                        parFrm.Refresh()

                        Dim objZip As New SULibrary.clsZIP

                        ' The name uses a five-digit municipality code, a two-digit body code,
                        ' then month and year. For example, municipality 123 and body 2 give
                        ' FLPG_00123_02_MM_YYYY.zip, so each month gets its own archive.
                        NomeArquivoZip = "FLPG_" & Format6(MunicipioTCE, "00000", 0, 0) & _
                        "_" & Format6(CdOrgao, "00", 0, 0) & _
                        "_" & Format6(pdtDe, "MM", 0, 0) & _
                        "_" & Format6(pdtDe, "YYYY", 0, 0) & ".zip"

                        Call objZip.Abre(dirDestino & "\" & NomeArquivoZip, SULibrary.enuModoAberturaZip.ZIP_WRITE)

                        ' Every file added here must exist in the destination folder. Each was
                        ' written by one of the generators above during this month's pass.
                        objZip.Adiciona(dirDestino & "\" & "IDE.CSV", "", -1)
                        objZip.Adiciona(dirDestino & "\" & "PESSOA.CSV", "", -1)
                        objZip.Adiciona(dirDestino & "\" & "TEREM.CSV", "", -1)
                        objZip.Adiciona(dirDestino & "\" & "FLPGO.CSV", "", -1)
                        objZip.Adiciona(dirDestino & "\" & "RESPINF.CSV", "", -1)
                        objZip.Adiciona(dirDestino & "\" & "CONSID.CSV", "", -1)
                        objZip.Adiciona(dirDestino & "\" & "VIAP.CSV", "", -1)
                        objZip.Adiciona(dirDestino & "\" & "AFAST.CSV", "", -1)

                        objZip.Fecha()
                        objZip = Nothing

                    End If

                    ' Moves to the first day of the next competence; the loop condition compares
                    ' it by YYYYMM.
                    pdtDe = DateAdd6("m", 1, pdtDe)

                End If

            End While

            ' The selection start date was moved month by month, so it is reset to the first
            ' competence before returning.
            dadosSelecaoFuncionario.dtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)

            '102745
            glbSQL = "Drop Table " & WorkFuncionarios
            ' The same three work tables are dropped again here, because the success path ends
            ' with Exit Sub and never reaches Cancelado2.
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoOutros, glbPlataforma) Then
            End If

            '102745
            glbSQL = "Drop Table " & WorkPessoa
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoOutros, glbPlataforma) Then
            End If

            '102745
            glbSQL = "Drop Table " & pWork
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoOutros, glbPlataforma) Then
            End If

            ' A cancellation raised during the final drops still goes through cleanup, and the
            ' completion message is not shown.
            If glfCancelaGeracao Then GoTo Cancelado2

            parFrm.pnlAviso.Visible = False
            parFrm.cmdCancelaProcesso.Visible = False
            If PrRegistro <> 0 Then
                rsWork.Close()
            End If

            ' The loose CSV files are deleted only when they were zipped. The message names the
            ' zip from the last month generated.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                Kill(dirDestino & "\IDE.CSV")
                Kill(dirDestino & "\PESSOA.CSV")
                Kill(dirDestino & "\TEREM.CSV")
                Kill(dirDestino & "\FLPGO.CSV")
                Kill(dirDestino & "\RESPINF.CSV")
                Kill(dirDestino & "\CONSID.CSV")
                Kill(dirDestino & "\VIAP.CSV")
                Kill(dirDestino & "\AFAST.CSV")
                supSMsgBox("Geração concluída. Arquivo gerado: " & NomeArquivoZip & ".", vbInformation)
            Else
                supSMsgBox("Geração concluída.", vbInformation)
            End If

            ' Finaliza runs only on the success path; every cancel or error path ends in
            ' Cancelado2 without it.
            Finaliza()
            Exit Sub

' Reached from the GoTo Cancelado exits. After the message, execution falls through into
' Cancelado2.
Cancelado:
            supSMsgBox("Geração cancelada.", vbInformation)
        End If ' 74055

' This is the shared exit for criticisms, cancellations and errors. It resets the selection start
' date and drops the work tables, ignoring failures.
Cancelado2:
        dadosSelecaoFuncionario.dtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)
        '102745
        glbSQL = "Drop Table " & WorkFuncionarios
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoOutros, glbPlataforma) Then
        End If

        '102745
        glbSQL = "Drop Table " & WorkPessoa
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoOutros, glbPlataforma) Then
        End If

        '102745
        glbSQL = "Drop Table " & pWork
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoOutros, glbPlataforma) Then
        End If

        ' From this point, errors are ignored, so a missing CSV cannot send control back to
        ' Trata_Erro and round into this block again.
        On Error Resume Next

        ' Every CSV is deleted, whether or not it was produced, so no partial month is left behind
        ' in the folder.
        Kill(dirDestino & "\IDE.CSV")
        Kill(dirDestino & "\PESSOA.CSV")
        Kill(dirDestino & "\TEREM.CSV")
        Kill(dirDestino & "\FLPGO.CSV")
        Kill(dirDestino & "\RESPINF.CSV")
        Kill(dirDestino & "\CONSID.CSV")
        Kill(dirDestino & "\VIAP.CSV")
        Kill(dirDestino & "\AFAST.CSV")

        Exit Sub

Trata_Erro:

        ' The mouse pointer is reset before the message box, so an error raised while busy does
        ' not leave the wait cursor showing.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)

        ' After the error message, the same cleanup as a cancellation runs: work tables are
        ' dropped and CSV files deleted.
        GoTo Cancelado2

    End Sub
End Class
