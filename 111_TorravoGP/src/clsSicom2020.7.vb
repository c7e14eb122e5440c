' Builds the SICOM payroll export, one month at a time, for the session company and every company
' listed in TCMG_EMPRESAS_AGRUPADAS, over a competence range taken from the calling form. Gera
' first checks the mandatory parameterization of each company and the destination folder. It also
' checks that the calculation is closed for the month matching the session reference date. For
' each month it merges the selected employees of all companies into one timer-named work table and
' creates or clears that month's logical-deletion record. It then calls the IDE, Pessoa, Vínculo,
' AFAST, TEREM, FLPGO, RESPINF and CONSID generators in that order, zipping the CSV files when the
' filter option is "T". Cancellation, critics and errors all end at the espera label, which drops
' the work tables and deletes the CSV files.
Imports SULibrary
Imports VBLibrary

Partial Friend Class clsSicom2020
    Implements ISicomGera


    ''' <summary>
    ''' parFrm is late-bound and must expose pnlAviso, cmdCancelaProcesso, mskdtCompetencia,
    ''' mskdtCompetenciaAte, DirArquivo and DriveArquivo. dadosSelecaoFuncionario.dtDe is
    ''' overwritten for each month and reset to the first competence on the way out.
    ''' </summary>
    Public Sub Gera(ByRef parFrm As Object, _
                    ByVal dadosSelecaoFuncionario As Seleciona) Implements ISicomGera.Gera
        ' Any runtime error jumps to trataErro, which shows the translated message and then runs
        ' the same cleanup as a cancellation.
        On Error GoTo trataErro

        Dim zqyFuncionario As VBLibrary.DAORecordset
        Dim qtRegistrosAbertos As Short
        ' Receives each generator's result; -99 is the value that stops the month and sends
        ' control to the cancel path.
        Dim fltQtRegistros As Short

        Dim strCompIni As String
        Dim strCompFin As String
        Dim intIdCompetencia As Integer

        Dim strNomeTabelaWorkSICOM As String
        Dim strNomeTabelaWorkPessoa As String

        Dim strNomeSelecionaFuncionario As String

        ' vEmpresas is used from index 1: index 0 is never read, index 1 always holds the session
        ' company and higher indexes hold the grouped companies.
        Dim vEmpresas() As Short
        Dim vEmp As Short

        Dim strNomeArquivo As String

        ' Also serves as the result of the parameter check; it starts True and any failing company
        ' sets it False.
        Dim flgArquivoZipOk As Boolean

        Dim IdResponsável As Integer

        Dim IdOrgao As Integer
        Dim IDBaixaLogicaAtual As Integer

        Dim CDOrgao As Integer

        Dim strDirArquivo As String

        Dim mErro As String

        ' True only when both ends of the selection fall between 01/2013 and 02/2016 inclusive.
        Dim flgCarga2013 As Boolean

        ' Keeps the session reference date while glbDtRef is walked month by month in the
        ' closed-calculation check.
        Dim strPreservaGLBDTREF As String

        parFrm.cmdCancelaProcesso.Visible = True

        Dim x9Zipado As SULibrary.clsZIP
        ' One instance serves the whole run; it is handed to the generators through BaixaLogica
        ' before each of several calls.
        Dim oBaixaLogica As New clsBaixaLogicaMG
        Dim RelatorioCriticas As New clsRelatorioCriticas
        SULibrary.modSUPRINT.glbRelatorioCancelado = False

        oBaixaLogica.Inicializa()
        Call Inicializa()

        parFrm.pnlAviso.Visible = True
        parFrm.cmdCancelaProcesso.Visible = True

        parFrm.pnlAviso.Caption = "Aguarde... Inicializando a Geração"
        parFrm.pnlAviso.Refresh()

        VB6Methods.DoEvents6()

        ' ReDim to 1 followed by filling index 1 puts the session company first, so it uses the
        ' database already open and only later indexes call AbreDatabaseEmpresa. Example: session
        ' company 5 with grouped rows 7 and 9 gives vEmpresas(1..3) = 5, 7, 9.
        ReDim vEmpresas(1)

        vEmpresas(1) = glbCdEmpresa
        glbSQL = "SELECT * FROM TCMG_EMPRESAS_AGRUPADAS"
        ' If the grouping query cannot be opened the run ends silently, before any work table or
        ' file exists.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpRetornaRegistroSomenteLeitura, glbPlataforma) Then
            Exit Sub
        End If


        Do While Not glbSnapShot.EOF
            ' Each row grows the array by one, so UBound6 equals the number of companies
            ' collected.
            ReDim Preserve vEmpresas(VB6ArrayMethods.UBound6(vEmpresas, 1) + 1)
            vEmpresas(VB6ArrayMethods.UBound6(vEmpresas, 1)) = glbSnapShot("CD_EMPRESA").Value
            glbSnapShot.MoveNext()
        Loop

        ' mskdtCompetencia holds month and year only; prefixing "01/" yields the first day of the
        ' starting competence, e.g. "03/2014" becomes 01/03/2014.
        strCompIni = VB6Methods.Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)

        IdDataCompetencia = Sicom.BuscaIDCompetencia(strCompIni)

        flgArquivoZipOk = True

        intIdCompetencia = Sicom.BuscaIDCompetencia(strCompIni)

        ' Every company is checked even after one fails, so the critics report printed below lists
        ' the problems of all of them together.
        For vEmp = 1 To VB6ArrayMethods.UBound6(vEmpresas, 1)
            If glfCancelaGeracao = True Then Exit For

            If vEmp > 1 Then
                AbreDatabaseEmpresa(vEmpresas(vEmp))
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Verificando Parametrizações Obrigatórias na Empresa " & vEmpresas(vEmp)
            ' The first company is passed as 0 and the others by their own code; the period comes
            ' from the selection dates formatted day-first.
            If Not Critica.ValidarParametrizacaoObrigatorias(If(vEmp > 1, vEmpresas(vEmp), 0), VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0), VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0), "", "", "", "", "", "") Then
                flgArquivoZipOk = False
            End If
        Next vEmp

        If flgArquivoZipOk = False Then
            supSMsgBox("Parametrizações não foram informadas." & Chr(13) & "Processo cancelado.", 48)
            Call RelatorioCriticas.Imprime(Critica, VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0))
            ' The session company's database is reopened on both branches because the loop may
            ' have left a grouped company's database open.
            AbreDatabaseEmpresa(glbCdEmpresa)
            Exit Sub
        End If
        AbreDatabaseEmpresa(glbCdEmpresa)

        ' An invalid destination sends focus back to the drive selector and ends the run before
        ' anything is generated.
        If Sicom.funValidaCaminhoDestino(parFrm.DirArquivo.Path) Then
            strDirArquivo = parFrm.DirArquivo.Path
        Else
            supVoltaCampo(parFrm.DriveArquivo)
            Exit Sub
            'Sai fora
        End If

        'Campos Customizados previstos para 2013
        flgCarga2013 = False
        ' Compares yyyymm strings, which sort like the months because they have a fixed width;
        ' e.g. a selection from 05/2014 to 07/2014 sets the flag, one ending in 03/2016 does not.
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM", 0, 0) >= "201301") And (VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM", 0, 0) <= "201602") And _
            (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM", 0, 0) >= "201301") And (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM", 0, 0) <= "201602") Then flgCarga2013 = True


        parFrm.pnlAviso.Caption = ""

        ' Cleared only after validation, so the month loop starts with no cancellation pending.
        glfCancelaGeracao = False

        If glfCancelaGeracao Then GoTo espera
        ' When dtAte is not the last day of its month, strCompFin becomes that last day: one month
        ' is added to the first of the month and one day subtracted, e.g. 15/02/2014 gives 01/02 →
        ' 01/03 → 28/02/2014.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "DD", 0, 0) <> UltimoDiaMes(Month(dadosSelecaoFuncionario.dtAte), Year(dadosSelecaoFuncionario.dtAte)) Then
            strCompFin = VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "DD/MM/YYYY", 0, 0)))
        End If

        strCompIni = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
        strCompFin = VB6Methods.Format6(strCompFin, "dd/mm/yyyy", 0, 0)

        strPreservaGLBDTREF = glbDtRef
        glbDtRef = strCompIni
        ' glbDtRef walks from dtDe one month at a time up to the final competence.
        ' VerificaCalculoFechado is called only in the iteration where glbDtRef equals the saved
        ' session date to the day, and an open calculation ends the run.
        Do While VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) <= VB6Methods.Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm", 0, 0)
            If VB6Methods.Format6(strPreservaGLBDTREF, "YYYYMMDD", 0, 0) = VB6Methods.Format6(glbDtRef, "YYYYMMDD", 0, 0) Then

                If Not VerificaCalculoFechado(0, 9) Then
                    supSMsgBox("Somente é permitido gerar arquivos de competências fechadas.", 48)
                    Exit Sub
                End If
            End If
            glbDtRef = VB6VariantMethods.DateAdd6("m", 1, glbDtRef)
        Loop

        ' Restoring glbDtRef matters because the per-company step compares the selection end month
        ' against it when deciding whether to build a temporary employee table.
        glbDtRef = strPreservaGLBDTREF

        parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivos Sicom"
        parFrm.Refresh()

        ' Both work table names get a six-digit suffix formatted from Timer6, so they vary with
        ' the moment the run starts.
        strNomeTabelaWorkSICOM = "SICOMWORK" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        strNomeTabelaWorkPessoa = "PessoaWRK" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' strCompIni is reset to the first day of the starting competence and drives the month
        ' loop, advancing one month at its end.
        strCompIni = VB6Methods.Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY", 0, 0)

        Do While VB6Methods.Format6(strCompIni, "yyyymm", 0, 0) <= VB6Methods.Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm", 0, 0)

            Call SetCompetenciaGeracaoAtual(strCompIni)

            ' The drops run at the start of every month, so each month rebuilds the person work
            ' table from scratch with SELECT INTO.
            If glfCancelaGeracao Then GoTo espera
            'Apagar a Work para não ficar com registros lixos
            glbSQL = "Drop Table " & strNomeTabelaWorkSICOM
            ' The drop is issued whether or not the table exists, and its result is not checked.
            supCreateRecordset(glbSQL, 128, _
                               glbDatabaseWork, glbDatabaseWorkODBC, TipoRecordset.snpNaoRetornaRegistro, _
                               glbPlataforma)

            glbSQL = "Drop Table " & strNomeTabelaWorkPessoa
            supCreateRecordset(glbSQL, 128, _
                               glbDatabaseWork, glbDatabaseWorkODBC, TipoRecordset.snpNaoRetornaRegistro, _
                               glbPlataforma)

            VB6Methods.DoEvents6()
            ' Order matters: the first company creates the person work table with SELECT INTO and
            ' the following ones append to it with INSERT INTO.
            For vEmp = 1 To VB6ArrayMethods.UBound6(vEmpresas, 1)
                If glfCancelaGeracao Then Exit For
                If vEmp > 1 Then
                    ' A grouped company whose database cannot be opened is skipped for this month;
                    ' the others still contribute rows.
                    If Not AbreDatabaseEmpresa(vEmpresas(vEmp)) Then GoTo PulaEmpresa
                End If

                ' The first month keeps the user's selection dates; later months rewrite dtDe and
                ' strCompFin to the whole calendar month, e.g. 01/04/2014 to 30/04/2014.
                If VB6Methods.Format6(strCompIni, "YYYYMM", 0, 0) > VB6Methods.Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "YYYYMM", 0, 0) Then

                    dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(strCompIni, "dd/mm/yyyy", 0, 0)

                    strCompFin = VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, VB6Methods.Format6(strCompIni, "dd/mm/yyyy", 0, 0)))

                    ' Copies previous-competence data only when flgCarga2013 is set and the month
                    ' is strictly between 01/2013 and 02/2016. Because this block is skipped for
                    ' the first month, the copy happens only from the second month of the range
                    ' onward.
                    If flgCarga2013 = True And VB6Methods.Format6(strCompIni, "YYYYMM", 0, 0) > "201301" And VB6Methods.Format6(strCompIni, "YYYYMM", 0, 0) < "201602" Then
                        COMPETENCIA = VB6Methods.Format6(strCompIni, "dd/mm/yyyy", 0, 0)
                        CopiaDadosCompetenciaAnterior()
                    End If


                    ' Later months are validated again over the full month; a failure prints the
                    ' critics for that month and leaves through espera.
                    If Not Critica.ValidarParametrizacaoObrigatorias(If(vEmp > 1, vEmpresas(vEmp), 0), VB6Methods.Format6(strCompIni, "dd/mm/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, strCompIni)), "dd/mm/yyyy", 0, 0), "", "", "", "", "", "") Then
                        supSMsgBox("Parametrizações não foram informadas." & Chr(13) & "Processo cancelado.", 48)
                        AbreDatabaseEmpresa(glbCdEmpresa)
                        Call RelatorioCriticas.Imprime(Critica, VB6Methods.Format6(strCompIni, "dd/mm/yyyy", 0, 0))
                        GoTo espera
                    End If

                End If

                Sicom.BuscaIDCompetencia(strCompIni)


                parFrm.pnlAviso.Caption = "Aguarde... Selecionando Funcionários (Empresa " & vEmpresas(vEmp) & ")"
                parFrm.Refresh()

                strNomeSelecionaFuncionario = "Funcionario"

                ' A temporary employee table, named Work plus a timer suffix, replaces Funcionario
                ' in three cases: the selection ends in a month other than glbDtRef's, or the
                ' cession or function filter is set. Otherwise the live Funcionario table is
                ' queried.
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                    strNomeSelecionaFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                    Call subTabWorkFuncionarioCriacao(strNomeSelecionaFuncionario, dadosSelecaoFuncionario, False, False, False)
                End If

                glbSQL = ""

                ' The INSERT column list must mirror, in order, the columns produced by the SELECT
                ' below, so both must change together.
                If vEmp > 1 Then
                    glbSQL = glbSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & strNomeTabelaWorkPessoa & " " & _
                        "( [CDEMPRESA], [TIPOREGISTRO] , [CDMATRICULA], [SQCONTRATO], [DTINCLUSAO], [DATEXCLUSÃO], [DATEFETEXERCICIO], [CDDESLIGAMENTO], [DATCONCESSAOAPOSENTADORIAPENSAO], [CDCI], " & _
                        " [INCONTRIBUIINSS], [DTFIMCONTRATO], [DTCALCRESCISAO], [INDSITUACAOSERVIDORPENSIONISTA], [CDFUNCAOCARGO], [INDADMISSAO], [NRPROCESSOJUDICIALADMISSAO], [INDSEXO], [DSCCARGO], " & _
                        " [DSCLOTACAO], [DATANASCIMENTO], [NUMCPF], [NRODOCUMENTO], [TIPODOCUMENTO] ,[NOME], [CDPESSOA], [DEDICEXCL] ) "
                End If

                ' DISTINCT over the derived table drops identical rows before they reach the work
                ' table.
                glbSQL = glbSQL & " Select  distinct * "
                ' SELECT INTO creates the table in the work database named by NomeDatabaseGPWork,
                ' with the columns of this query.
                If vEmp = 1 Then glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & strNomeTabelaWorkPessoa
                glbSQL = glbSQL & " from ( "


                ' Each row is tagged with its company code and the fixed record type 10, so one
                ' table can hold every company.
                glbSQL = glbSQL & " SELECT " & vEmpresas(vEmp) & " as cdEmpresa, " & _
                    " 10 as tipoRegistro, "

                glbSQL = glbSQL & " Funcionario.cdMatricula , Funcionario.sqcontrato, Funcionario.dtInclusao,"


                glbSQL = glbSQL & " Funcionario.dtRescisao as datExclusão, "

                glbSQL = glbSQL & " Funcionario.dtAdmissao as datEfetExercicio,"

                glbSQL = glbSQL & " Funcionario.CdDesligamento,"

                ' Situation 3 takes the admission date. Otherwise a retiree whose retirement date
                ' is on or before dtAte takes that date, and anyone else gets NULL.
                glbSQL = glbSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3  THEN Funcionario.dtAdmissao "
                glbSQL = glbSQL & " ELSE CASE WHEN Funcionario.InAposentado = 'S' "
                glbSQL = glbSQL & "      AND Funcionario.DtAposentadoria <= " & "#" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "      THEN Funcionario.DtAposentadoria "
                glbSQL = glbSQL & "      ELSE NULL END"
                glbSQL = glbSQL & " END    AS datConcessaoAposentadoriaPensao,"

                glbSQL = glbSQL & " Funcionario.cdCI,"

                glbSQL = glbSQL & " Funcionario.inContribuiINSS,"

                glbSQL = glbSQL & " Funcionario.dtFimContrato,"

                glbSQL = glbSQL & " Funcionario.dtCalcRescisao,"

                'Campos valor Fixo
                glbSQL = glbSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3  THEN 'P' "
                ' Uses the same conditions as datConcessaoAposentadoriaPensao, so a 'P' row
                ' carries the admission date, an 'I' row the retirement date and an 'A' row NULL.
                glbSQL = glbSQL & " ELSE CASE WHEN Funcionario.InAposentado = 'S' "
                glbSQL = glbSQL & " AND Funcionario.DtAposentadoria <= " & "#" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " THEN 'I' "
                glbSQL = glbSQL & " ELSE 'A' END  END  AS indSituacaoServidorPensionista, "


                glbSQL = glbSQL & " Funcionario.cdFuncaoCargo,"

                glbSQL = glbSQL & " Funcionario.indAdmissao,"

                glbSQL = glbSQL & " Funcionario.nrProcessoJudicialAdmissao,"

                glbSQL = glbSQL & " P.TpSexo as indSexo,"

                glbSQL = glbSQL & " C.dsCargo AS dscCargo,"

                glbSQL = glbSQL & " L.nmLotacao as dscLotacao,"

                glbSQL = glbSQL & " P.dtNascimento as dataNascimento,"

                glbSQL = glbSQL & " P.NrCpf as numCPF,"

                Dim cdPaisBrasil As Short

                cdPaisBrasil = 0

                ' cdPaisBrasil is 105 only when the licence module is present and a Pais row with
                ' code 105 exists; in every other case it is 1.
                If supLeLicencaModulos(enuModulos.TCMG_MG_EstendidoFolhaMultiMinas, False) Then
                    Dim rsAuxPais As VBLibrary.DAORecordset

                    supConsultaSQL("select cdPais from Pais where cdPais = 105 ", 0, glbDatabaseEmpresaODBC, rsAuxPais)
                    If Not rsAuxPais.EOF Then
                        cdPaisBrasil = 105
                    Else
                        cdPaisBrasil = 1
                    End If
                    rsAuxPais.Close()
                Else
                    cdPaisBrasil = 1
                End If

                ' The foreign identity number replaces the CPF when it is non-empty and the
                ' birth-country test built next passes. With 105 the country must differ from 105
                ' and be positive; with 1 it must be greater than 1. Example: a person born in
                ' country 20 with a foreign number gets that number, while country 0 or an empty
                ' number gives the CPF.
                glbSQL = glbSQL & " CAST(CASE WHEN P.nrIdentidadeEstrangeiro <> '' AND  P.cdPaisNascimento "
                If cdPaisBrasil = 105 Then
                    glbSQL = glbSQL & " <> " & cdPaisBrasil & " AND P.CDPAISNASCIMENTO > 0 "
                Else
                    glbSQL = glbSQL & " >  " & cdPaisBrasil
                End If
                glbSQL = glbSQL & " THEN P.nrIdentidadeEstrangeiro ELSE CAST ( P.NrCpf AS VARCHAR(20)) END AS VARCHAR(20)) as nroDocumento,"

                ' Repeats the nroDocumento condition exactly, so type 3 always accompanies the
                ' foreign number and type 1 the CPF; change both together.
                glbSQL = glbSQL & " CASE WHEN P.nrIdentidadeEstrangeiro <> ''  AND  P.cdPaisNascimento "
                If cdPaisBrasil = 105 Then
                    glbSQL = glbSQL & " <> " & cdPaisBrasil & " AND P.CDPAISNASCIMENTO > 0 "
                Else
                    glbSQL = glbSQL & " >  " & cdPaisBrasil
                End If
                glbSQL = glbSQL & " THEN 3 ELSE 1 END AS tipoDocumento,"

                glbSQL = glbSQL & " P.nmPessoa as nome "
                glbSQL = glbSQL & " , Funcionario.cdPessoa"
                glbSQL = glbSQL & " , C.dedicExcl AS DEDICEXCL"

                glbSQL = glbSQL & " FROM Funcionario "
                ' The joins are LEFT, but the WHERE conditions on L and P below drop rows with no
                ' matching Lotacao or Pessoa.
                glbSQL = glbSQL & " LEFT JOIN Cargo C ON (C.CDCARGO = Funcionario.cdCargo)"
                glbSQL = glbSQL & " LEFT JOIN Pessoa P ON (P.cdPessoa = Funcionario.cdpessoa )"
                glbSQL = glbSQL & " LEFT JOIN Lotacao L ON (Funcionario.CdLocal = L.cdLocal)"
                glbSQL = glbSQL & " Where L.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                glbSQL = glbSQL & " AND P.nrCPF <> 0"


                ' Appends the user's selection criteria against whichever employee table is in
                ' use.
                glbSQL = glbSQL & funSQLSelecao(strNomeSelecionaFuncionario, dadosSelecaoFuncionario)

                'Funcionários ativos e admitidos na competência
                glbSQL = glbSQL & " AND (Funcionario.dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, strCompIni)), "mm/dd/yyyy", 0, 0) & "#)"

                ' An employee admitted by the last day of the month is kept if not terminated
                ' before dtDe, with a missing termination date read as 12/31/2999. One is also
                ' kept if a FichaFinanceiraHeader exists for that competence, so people terminated
                ' earlier but still paid in it are included.
                glbSQL = glbSQL & " AND ("

                'Funcionários ativos na competência
                glbSQL = glbSQL & "         (COALESCE(Funcionario.dtRescisao, '12/31/2999') >= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#)"

                'Funcionários com registro em FichaFinanceiraHeader
                glbSQL = glbSQL & "      OR ((SELECT COUNT(*) FROM FichaFinanceiraHeader FH"
                glbSQL = glbSQL & "            Where FH.cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & "            AND FH.sqContrato = Funcionario.sqcontrato"
                glbSQL = glbSQL & "          AND FH.dtCompetencia = #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#) > 0)"
                glbSQL = glbSQL & "      )"

                If strNomeSelecionaFuncionario <> "Funcionario" Then
                    ' The substitution rewrites the SQL built so far to point at the temporary
                    ' table; the titular clause appended after it already uses
                    ' strNomeSelecionaFuncionario directly.
                    glbSQL = subTabWorkFuncionarioSubstituicao(strNomeSelecionaFuncionario, glbSQL)
                End If

                ' Because AND binds tighter than OR, this clause stands as an alternative to the
                ' preceding conditions. An employee also qualifies when another Funcionario row
                ' names its matrícula and contract as titular, with the selection filter applied
                ' again inside the subquery.
                glbSQL = glbSQL & "      OR (Exists(Select cdMatricula from Funcionario f1 where f1.cdMatriculaTitular = " & strNomeSelecionaFuncionario & ".cdMatricula and "

                glbSQL = glbSQL & "                                                                f1.sqContratoTitular = " & strNomeSelecionaFuncionario & ".sqContrato "

                glbSQL = glbSQL & funSQLSelecao(strNomeSelecionaFuncionario, dadosSelecaoFuncionario)

                glbSQL = glbSQL & "          ))"

                glbSQL = glbSQL & " ) as teste"

                ' A failure ends the run at once, after reopening the session company's database.
                If Not supCreateRecordset(glbSQL, 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                          TipoRecordset.snpNaoRetornaRegistro, glbPlataforma, zqyFuncionario) Then
                    AbreDatabaseEmpresa(glbCdEmpresa)
                    Exit Sub
                End If


                ' Strips single quotes from every name in the work table, including rows of
                ' companies added earlier, each time a company is appended.
                glbSQL = " UPDATE " & NomeDatabaseGPWork & ".DBO." & strNomeTabelaWorkPessoa
                glbSQL = glbSQL & " SET Nome =  REPLACE(Nome, '''', '' ) "


                If Not supCreateRecordset(glbSQL, 512, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                          TipoRecordset.snpNaoRetornaRegistro, glbPlataforma, zqyFuncionario) Then
                    AbreDatabaseEmpresa(glbCdEmpresa)
                    Exit Sub
                End If

' Target of the skip when a grouped company's database cannot be opened.
PulaEmpresa:
            Next vEmp

            ' The identifiers below are read from the session company's database, which must be
            ' open again after the company loop.
            AbreDatabaseEmpresa(glbCdEmpresa)

            IdResponsável = Sicom.BuscarIdResponsavel(strCompIni)

            IdOrgao = Sicom.BuscarIdOrgao()

            CDOrgao = 0

            CDOrgao = Sicom.BuscarCDOrgao()


            If glfCancelaGeracao Then GoTo espera
            VB6Methods.DoEvents6()

            If glfCancelaGeracao Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If

            ' Class-level values such as Diretorio, CdEmpresa, IdDataCompetencia and IdResponsavel
            ' are set before any generator is called.
            Diretorio = strDirArquivo


            CdEmpresa = glbCdEmpresa
            IdDataCompetencia = Sicom.BuscaIDCompetencia(strCompIni)
            IdResponsavel = IdResponsável

            ' The initial-load test and PodeGerarArquivo use intIdCompetencia, fixed from the
            ' first month before the loop, while IdDataCompetencia is refreshed for each month.
            EhCargaInicial = Sicom.EhCargaIncial(intIdCompetencia)
            If Not EhCargaInicial Then
                If Not oBaixaLogica.PodeGerarArquivo(intIdCompetencia, mErro) Then
                    supSMsgBox(mErro, 64)
                    GoTo espera
                End If
            End If
            'Se eh competencia atual e nao existe deixa inserir
            If Not oBaixaLogica.ExisteCompetenciaAtual(intIdCompetencia, IDBaixaLogicaAtual) Then
                '25/01/2013
                'tratamento para insirir Cod. empresa agrupadora
                If Not Sicom.EhEmpresaAgrupadora(glbCdEmpresa) Then
                    ' A grouping company stores its own code on the new record; other companies
                    ' store 0.
                    IDBaixaLogicaAtual = oBaixaLogica.InsertBaixaLogica(IdResponsável, 0, IdOrgao, IdDataCompetencia, 0)
                Else
                    IDBaixaLogicaAtual = oBaixaLogica.InsertBaixaLogica(IdResponsável, 0, IdOrgao, IdDataCompetencia, glbCdEmpresa)
                End If
            Else
                ' When the month already has a record, its data is deleted under the same id, so
                ' the month is regenerated rather than added a second time.
                oBaixaLogica.DeletaBaixaLogicaDados(IDBaixaLogicaAtual)
            End If

            IdBaixaLogica = IDBaixaLogicaAtual

            If glfCancelaGeracao Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo IDE"
            parFrm.Refresh()

            BaixaLogica = oBaixaLogica
            ' Each generator runs only after the previous one returns; a result of -99 or a
            ' pending cancel ends the run through the cancelar label.
            fltQtRegistros = mGeraIDE(Year(CDate(strCompIni)), Month(CDate(strCompIni)))

            VB6Methods.DoEvents6()

            ' Cancelar copies the flag, so a -99 result without a user cancel reaches cancelar
            ' with Cancelar False.
            If glfCancelaGeracao = True Or fltQtRegistros = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If


            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Pessoa"
            parFrm.Refresh()

            ' mGeraPessoa, mGeraVinculo, mGeraAFAST, mGeraFLPGO and mGeraRespinf all receive the
            ' person work table filled above for this month.
            BaixaLogica = oBaixaLogica
            'OBS: Na MG a mesma pessoa pode contar mais de uma vez no mesmo arquivo.
            'Não d algum erro.
            fltQtRegistros = mGeraPessoa(strNomeTabelaWorkPessoa)

            VB6Methods.DoEvents6()

            If glfCancelaGeracao = True Or fltQtRegistros = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Vínculos"
            parFrm.Refresh()

            BaixaLogica = oBaixaLogica
            fltQtRegistros = mGeraVinculo(strNomeTabelaWorkPessoa)

            VB6Methods.DoEvents6()

            If glfCancelaGeracao = True Or fltQtRegistros = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If


            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Afastamentos"
            parFrm.Refresh()

            BaixaLogica = oBaixaLogica

            fltQtRegistros = mGeraAFAST(strNomeTabelaWorkPessoa)

            VB6Methods.DoEvents6()

            If glfCancelaGeracao = True Or fltQtRegistros = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Terem"
            parFrm.Refresh()
            fltQtRegistros = mGeraTEREM(Year(CDate(strCompIni)), Month(CDate(strCompIni)))

            VB6Methods.DoEvents6()

            If glfCancelaGeracao = True Or fltQtRegistros = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If

            ' COMPETENCIA is set to the current month before FLPGO is generated.
            COMPETENCIA = strCompIni

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Folha"
            parFrm.Refresh()

            fltQtRegistros = mGeraFLPGO(strNomeTabelaWorkPessoa)

            VB6Methods.DoEvents6()

            If glfCancelaGeracao = True Or fltQtRegistros = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Respinf"
            parFrm.Refresh()

            Diretorio = strDirArquivo

            fltQtRegistros = mGeraRespinf(Year(CDate(strCompIni)), Month(CDate(strCompIni)), strNomeTabelaWorkPessoa, dadosSelecaoFuncionario)

            VB6Methods.DoEvents6()

            If glfCancelaGeracao = True Or fltQtRegistros = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Consid"
            parFrm.Refresh()
            fltQtRegistros = mGeraCONSID()


            If glfCancelaGeracao = True Or fltQtRegistros = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo cancelar
            End If

            ' When Critica holds critics after CONSID, the report for this month is printed and
            ' the run stops through espera, so later months are not generated.
            If Critica.PossuiCriticas() Then
                supSMsgBox("Ocorreram críticas. Verifique.", 48)
                RelatorioCriticas = New clsRelatorioCriticas
                Call RelatorioCriticas.Imprime(Critica, VB6Methods.Format6(strCompIni, "dd/mm/yyyy", 0, 0))

                GoTo espera
            End If

            ' Only with filter option "T" are the eight CSV files packed; with other options they
            ' stay in the folder until cleanup.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                'PASSO 2 - ZIPAR OS ARQUIVOS GERADOS
                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo " & strNomeArquivo
                parFrm.Refresh()

                x9Zipado = New SULibrary.clsZIP
                ' Example: MunicipioTCE 123, CDOrgao 2 and competence 01/03/2014 give
                ' FLPG_00123_02_03_2014.zip, so each month of the range gets its own archive.
                strNomeArquivo = "FLPG_" & VB6Methods.Format6(MunicipioTCE, "00000", 0, 0) & "_" & VB6Methods.Format6(CDOrgao, "00", 0, 0) & "_" & VB6Methods.Format6(strCompIni, "MM", 0, 0) & "_" & VB6Methods.Format6(strCompIni, "YYYY", 0, 0) & ".zip"
                x9Zipado.Abre(strDirArquivo & "\" & strNomeArquivo)
                ' These file names must match the CSV files the generators write into
                ' strDirArquivo.
                Call x9Zipado.Adiciona(strDirArquivo & "\" & "IDE.CSV", "", True)
                Call x9Zipado.Adiciona(strDirArquivo & "\" & "PESSOA.CSV", "", True)
                Call x9Zipado.Adiciona(strDirArquivo & "\" & "TEREM.CSV", "", True)
                Call x9Zipado.Adiciona(strDirArquivo & "\" & "FLPGO.CSV", "", True)
                Call x9Zipado.Adiciona(strDirArquivo & "\" & "RESPINF.CSV", "", True)
                Call x9Zipado.Adiciona(strDirArquivo & "\" & "CONSID.CSV", "", True)
                Call x9Zipado.Adiciona(strDirArquivo & "\" & "VIAP.CSV", "", True)
                Call x9Zipado.Adiciona(strDirArquivo & "\" & "AFAST.CSV", "", True)
                Call x9Zipado.Fecha()
                x9Zipado = Nothing
            End If

            ' Advancing strCompIni drives the loop, which ends once its yyyymm passes the final
            ' competence.
            strCompIni = VB6VariantMethods.DateAdd6("m", 1, strCompIni)
        Loop

        dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)
        glbSQL = "Drop Table " & strNomeTabelaWorkSICOM
        supCreateRecordset(glbSQL, 128, _
                           glbDatabaseWork, glbDatabaseWorkODBC, TipoRecordset.snpNaoRetornaRegistro, _
                           glbPlataforma)

        glbSQL = "Drop Table " & strNomeTabelaWorkPessoa
        supCreateRecordset(glbSQL, 128, _
                           glbDatabaseWork, glbDatabaseWorkODBC, TipoRecordset.snpNaoRetornaRegistro, _
                           glbPlataforma)

        ' Also drops the employee selection table of the last company processed.
        glbSQL = "Drop Table " & strNomeSelecionaFuncionario
        supCreateRecordset(glbSQL, 128, _
                           glbDatabaseWork, glbDatabaseWorkODBC, TipoRecordset.snpNaoRetornaRegistro, _
                           glbPlataforma)

        If glfCancelaGeracao = True Then GoTo espera
        parFrm.pnlAviso.Visible = False
        parFrm.cmdCancelaProcesso.Visible = False

        If qtRegistrosAbertos <> 0 Then
            zqyFuncionario.Close()
        End If

        ' With option "T" the CSV files are deleted because their contents are already in the
        ' archives; the message names the last archive built.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            Kill(strDirArquivo & "\" & "IDE.CSV")
            Kill(strDirArquivo & "\" & "PESSOA.CSV")
            Kill(strDirArquivo & "\" & "TEREM.CSV")
            Kill(strDirArquivo & "\" & "FLPGO.CSV")
            Kill(strDirArquivo & "\" & "RESPINF.CSV")
            Kill(strDirArquivo & "\" & "CONSID.CSV")
            Kill(strDirArquivo & "\" & "VIAP.CSV")
            Kill(strDirArquivo & "\" & "AFAST.CSV")
            supSMsgBox("Geração concluída. Arquivo gerado: " & strNomeArquivo & ".", 64)
        Else
            supSMsgBox("Geração concluída.", 64)
        End If
        Call Finaliza()

        Exit Sub
' Shows the message and then falls through into espera.
cancelar:
        supSMsgBox("Geração cancelada.", 64)
' Common cleanup for cancellation, critics and errors: it restores dtDe, drops the work tables and
' deletes whatever CSV files exist.
espera:
        dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)
        glbSQL = "Drop Table " & strNomeTabelaWorkSICOM
        supCreateRecordset(glbSQL, 128, _
                           glbDatabaseWork, glbDatabaseWorkODBC, TipoRecordset.snpNaoRetornaRegistro, _
                           glbPlataforma)

        glbSQL = "Drop Table " & strNomeTabelaWorkPessoa
        supCreateRecordset(glbSQL, 128, _
                           glbDatabaseWork, glbDatabaseWorkODBC, TipoRecordset.snpNaoRetornaRegistro, _
                           glbPlataforma)

        glbSQL = "Drop Table " & strNomeSelecionaFuncionario
        supCreateRecordset(glbSQL, 128, _
                           glbDatabaseWork, glbDatabaseWorkODBC, TipoRecordset.snpNaoRetornaRegistro, _
                           glbPlataforma)

        ' Errors are ignored from here so a missing file does not send control back to trataErro.
        On Error Resume Next
        Kill(strDirArquivo & "\" & "IDE.CSV")
        Kill(strDirArquivo & "\" & "PESSOA.CSV")
        Kill(strDirArquivo & "\" & "TEREM.CSV")
        Kill(strDirArquivo & "\" & "FLPGO.CSV")
        Kill(strDirArquivo & "\" & "RESPINF.CSV")
        Kill(strDirArquivo & "\" & "CONSID.CSV")
        Kill(strDirArquivo & "\" & "VIAP.CSV")
        Kill(strDirArquivo & "\" & "AFAST.CSV")
        Exit Sub
trataErro:
        ' Resets the mouse pointer before the message, then cleans up through espera.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
        GoTo espera
    End Sub

End Class
