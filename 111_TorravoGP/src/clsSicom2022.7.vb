' Generates the monthly SICOM payroll export files for the logged-in company and every company
' listed in TCMG_EMPRESAS_AGRUPADAS, for each competency month in the range chosen on the form.
' Gera first validates mandatory settings for each company, the destination folder and the
' closed-calculation state. For each month it then fills a shared person work table from each
' company's employees. After that it registers or clears the month's baixa lógica record and runs
' the IDE, Pessoa, Vínculo, AFAST, TEREM, FLPGO, RESPINF and CONSID generators in that fixed
' order. Progress and cancellation go through the form passed in and the global glfCancelaGeracao
' flag, and every exit path tries to drop the work tables and delete the loose CSV files.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSUDB
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT


Partial Friend Class clsSicom2022
    Implements ISicomGera

    ''' <summary>
    ''' The form is late-bound, so it must expose pnlAviso, cmdCancelaProcesso, mskdtCompetencia,
    ''' mskdtCompetenciaAte, DirArquivo and DriveArquivo. The monthly loop overwrites
    ''' dadosSelecaoFuncionario.dtDe, and both cleanup paths reset it to the first competency.
    ''' </summary>
    Public Sub Gera(ByRef parFrm As Object, ByVal dadosSelecaoFuncionario As Seleciona) Implements ISicomGera.Gera


        ' Recordset handle that receives the per-company INSERT/SELECT INTO and UPDATE statements
        ' against the person work table.
        Dim tabGP_Empresas As DAORecordset
        Dim wgTabelaAberta As Short
        Dim tabPais As DAORecordset
        ' Company codes to process; slot 0 is never used, slot 1 is the logged-in company and
        ' grouped companies follow from slot 2.
        Dim arratCdEmpresa() As Short
        Dim wgDataInicial As String = ""
        Dim wgDataInicialCarga As String = ""
        Dim wgDataFinal As String = ""

        Dim wgtabWorkFuncionario As String = ""
        Dim wgtabWorkPessoa As String = ""
        Dim wgIndice As Short
        Dim wgNomeArqZip As String = ""
        Dim wgPathArqZip As String = ""
        Dim wgTabWkSicom As String = ""
        Dim mensagem As String = ""
        Dim wgOk As Short

        ' Any runtime error jumps to Trata_Erro, which reports it and falls through to the
        ' Sai_Rotina cleanup.
        On Error GoTo Trata_Erro
        parFrm.cmdCancelaProcesso.Visible = True
        Dim clsBaixaLogicaMG As New clsBaixaLogicaMG
        Dim relatorio As New clsRelatorioCriticas

        glbRelatorioCancelado = False
        clsBaixaLogicaMG.Inicializa()

        Me.Inicializa()

        parFrm.pnlAviso.Visible = True
        parFrm.cmdCancelaProcesso.Visible = True
        parFrm.pnlAviso.Caption = "Aguarde... Inicializando a Geração"
        parFrm.pnlAviso.Refresh()
        ' Yields to the message loop so the notice repaints and the cancel button can be clicked.
        DoEvents6()

        'Prepara Arrat com CdEmpresas Selecionadas
        ReDim arratCdEmpresa(1) : arratCdEmpresa(1) = glbCdEmpresa
        '        
        glbSQL = "SELECT * FROM TCMG_EMPRESAS_AGRUPADAS"

        ' If the grouped-company list cannot be read, the run ends here, before any work table or
        ' file exists.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub
        Else
            ' Appends one slot per grouped company; for example two rows grow the array from
            ' UBound 1 to 3, so the later loops run for indices 1, 2 and 3.
            Do While Not glbSnapShot.EOF
                ReDim Preserve arratCdEmpresa(UBound6(arratCdEmpresa, 1) + 1)
                arratCdEmpresa(UBound6(arratCdEmpresa, 1)) = glbSnapShot("CD_EMPRESA").Value
                glbSnapShot.MoveNext()
            Loop
        End If

        ' Turns the masked competency, for example 03/2021, into the first day of that month,
        ' 01/03/2021.
        wgDataInicial = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY")

        IdDataCompetencia = Sicom.BuscaIDCompetencia(wgDataInicial)

        Dim validacaoOK As Boolean = True

        ' ID of the first competency in the range, computed once; later initial-load and baixa
        ' lógica checks use it for every month rather than the current month's ID.
        Dim CodigoCompetenciaCarga As Integer = Sicom.BuscaIDCompetencia(wgDataInicial)
        ' Validates every company before anything is generated, and keeps checking the rest after
        ' a failure so the critique report lists them all.
        For wgIndice = 1 To UBound6(arratCdEmpresa, 1)
            If glfCancelaGeracao Then
                Exit For
            End If

            ' Index 1 uses the database that is already open; only grouped companies need a
            ' switch.
            If wgIndice > 1 Then
                AbreDatabaseEmpresa(arratCdEmpresa(wgIndice))
            End If

            parFrm.pnlAviso.Caption = "Aguarde... Verificando Parametrizações Obrigatórias na Empresa " & arratCdEmpresa(wgIndice)

            ' Zero is passed for the logged-in company and the real code for grouped ones.
            Dim codigoEmpresaSelecionado = 0
            If wgIndice > 1 Then
                codigoEmpresaSelecionado = arratCdEmpresa(wgIndice)
            End If

            If Not Critica.ValidarParametrizacaoObrigatorias(codigoEmpresaSelecionado, Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy"), Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy"), "", "", "", "", "", "") Then
                validacaoOK = False
            End If
        Next

        ' The critique report is printed and the main company database is reopened, so the caller
        ' is left on the original company.
        If Not validacaoOK Then
            Call supSMsgBox("Parametrizações não foram informadas." & Chr(13) & "Processo cancelado.", vbExclamation)
            relatorio.Imprime(Critica, Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy"))
            Call AbreDatabaseEmpresa(glbCdEmpresa)
            Exit Sub
        End If

        Call AbreDatabaseEmpresa(glbCdEmpresa)

        ' An invalid destination sends focus back to the drive selector and stops the run.
        If Sicom.funValidaCaminhoDestino(parFrm.DirArquivo.Path) Then
            wgPathArqZip = parFrm.DirArquivo.Path
        Else
            Call supVoltaCampo(parFrm.DriveArquivo)
            Exit Sub
        End If

        Dim competenciaImplantacaoOK As Boolean = False

        ' YYYYMM strings are fixed width, so string comparison orders them like numbers. Both ends
        ' of the range must fall inside the 201301 to 201602 window.
        If Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM") >= "201301" And Format6(dadosSelecaoFuncionario.dtDe, "YYYYMM") <= "201602" And
            Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM") >= "201301" And Format6(dadosSelecaoFuncionario.dtAte, "YYYYMM") <= "201602" Then
            competenciaImplantacaoOK = True
        End If

        parFrm.pnlAviso.Caption = ""

        glfCancelaGeracao = False

        If glfCancelaGeracao Then
            GoTo Sai_Rotina
        End If

        'Ajusta o Campo Data
        If Format6(dadosSelecaoFuncionario.dtAte, "DD") <> UltimoDiaMes(Month(dadosSelecaoFuncionario.dtAte), Year(dadosSelecaoFuncionario.dtAte)) Then
            wgDataFinal = DateAdd6("D", -1, DateAdd6("M", 1, Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY"), "DD/MM/YYYY")))
        End If

        wgDataInicialCarga = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
        wgDataFinal = Format6(wgDataFinal, "dd/mm/yyyy")

        'Cálculo Fechado
        Dim tmp_dtrefAtual As String = glbDtRef

        glbDtRef = wgDataInicialCarga

        ' Steps glbDtRef month by month from the start date to the end competency.
        ' VerificaCalculoFechado is called only for the month whose full date matches the saved
        ' reference date, and the run stops if that check fails.
        Do While Format6(glbDtRef, "yyyymm") <= Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm")
            If Format6(tmp_dtrefAtual, "YYYYMMDD") = Format6(glbDtRef, "YYYYMMDD") Then
                If Not VerificaCalculoFechado(0, 9) Then
                    supSMsgBox("Somente é permitido gerar arquivos de competências fechadas.", vbExclamation)
                    Exit Sub
                End If
            End If
            glbDtRef = DateAdd6("m", 1, glbDtRef)
        Loop

        glbDtRef = tmp_dtrefAtual

        parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivos Sicom"
        parFrm.Refresh()

        ' Work table names are made unique with the timer formatted to six digits; for example a
        ' timer of 45297 gives SICOMWORK045297.
        wgTabWkSicom = "SICOMWORK" + Format6(Timer6(), "000000")

        wgtabWorkPessoa = "PessoaWRK" + Format6(Timer6(), "000000")

        ' Resets the month cursor to the first competency before the generation loop.
        wgDataInicial = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "DD/MM/YYYY")

        'Processa todas as competências do filtro.
        Do While Format6(wgDataInicial, "yyyymm") <= Format6(parFrm.mskdtCompetenciaAte.FormattedText, "yyyymm")

            Call SetCompetenciaGeracaoAtual(wgDataInicial)

            If glfCancelaGeracao Then
                GoTo Sai_Rotina
            End If

            ' Both work tables are dropped at the start of every month because company 1 recreates
            ' the person table with SELECT INTO. Drop failures are not checked, so a missing table
            ' does not stop the run.
            glbSQL = "Drop Table " + wgTabWkSicom
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then

            End If

            glbSQL = "Drop Table " + wgtabWorkPessoa
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then

            End If

            DoEvents6()

            ' Builds the month's person work table by adding one company after another, always
            ' starting with the logged-in company.
            For wgIndice = 1 To UBound6(arratCdEmpresa, 1)

                If glfCancelaGeracao Then
                    Exit For
                End If

                'Abre Database Empresa
                If wgIndice > 1 Then
                    ' A grouped company whose database cannot be opened is skipped, and its
                    ' employees are left out of this month.
                    If AbreDatabaseEmpresa(arratCdEmpresa(wgIndice)) = False Then
                        GoTo Proxima_Empresa
                    End If
                End If

                ' Runs only from the second month on. It moves the selection dates to the current
                ' month and validates that company's settings again for the month.
                If Format6(wgDataInicial, "YYYYMM") > Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "YYYYMM") Then
                    dadosSelecaoFuncionario.dtDe = Format6(wgDataInicial, "dd/mm/yyyy")
                    wgDataFinal = DateAdd6("D", -1, DateAdd6("M", 1, Format6(wgDataInicial, "dd/mm/yyyy")))

                    ' Inside the window, months strictly between its two bounds first get the
                    ' previous competency's data copied, with COMPETENCIA set to the current
                    ' month.
                    If competenciaImplantacaoOK And Format6(wgDataInicial, "YYYYMM") > "201301" And Format6(wgDataInicial, "YYYYMM") < "201602" Then
                        COMPETENCIA = Format6(wgDataInicial, "dd/mm/yyyy")
                        Call CopiaDadosCompetenciaAnterior()
                    End If

                    Dim codigoEmpresaSelecionado = 0
                    If wgIndice > 1 Then
                        codigoEmpresaSelecionado = arratCdEmpresa(wgIndice)
                    End If

                    'Obrigatórias
                    If Not Critica.ValidarParametrizacaoObrigatorias(codigoEmpresaSelecionado, Format6(wgDataInicial, "dd/mm/yyyy"), Format6(DateAdd6("D", -1, DateAdd6("M", 1, wgDataInicial)), "dd/mm/yyyy"), "", "", "", "", "", "") Then
                        Call supSMsgBox("Parametrizações não foram informadas." & Chr(13) & "Processo cancelado.", vbExclamation)
                        Call AbreDatabaseEmpresa(glbCdEmpresa)
                        relatorio.Imprime(Critica, Format6(wgDataInicial, "dd/mm/yyyy"))
                        GoTo Sai_Rotina
                    End If
                End If


                Dim CodigoCompetencia As Integer = Sicom.BuscaIDCompetencia(wgDataInicial)

                'Seleciona Funcionários
                parFrm.pnlAviso.Caption = "Aguarde... Selecionando Funcionários (Empresa " & arratCdEmpresa(wgIndice) & ")"
                parFrm.Refresh()

                wgtabWorkFuncionario = "Funcionario"
                ' A work copy of the employee table is built only when the end month differs from
                ' glbDtRef or a cedência or função filter is set; otherwise the query reads
                ' Funcionario directly.
                If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                    wgtabWorkFuncionario = "Work" + Format6(Timer6(), "000000")
                    subTabWorkFuncionarioCriacao(wgtabWorkFuncionario, dadosSelecaoFuncionario, False, False, False)
                End If

                'Alimenta Tabela de Trabalho do Pessoa
                glbSQL = ""

                ' Later companies append with an explicit column list, which must stay in the same
                ' order as the SELECT below because rows come from SELECT DISTINCT *.
                If wgIndice > 1 Then
                    glbSQL = glbSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & wgtabWorkPessoa & " ( [CDEMPRESA], [TIPOREGISTRO] , [CDMATRICULA], [SQCONTRATO], [DTINCLUSAO], " &
                             "[DATEXCLUSÃO], [DATEFETEXERCICIO], [CDDESLIGAMENTO], [DATCONCESSAOAPOSENTADORIAPENSAO], [CDCI], " & _
                             " [INCONTRIBUIINSS], [DTFIMCONTRATO], [DTCALCRESCISAO], [INDSITUACAOSERVIDORPENSIONISTA], [CDFUNCAOCARGO], [INDADMISSAO], [NRPROCESSOJUDICIALADMISSAO], " &
                             "[INDSEXO], [DSCCARGO], " &
                             " [DSCLOTACAO], [DATANASCIMENTO], [NUMCPF], [NRODOCUMENTO], [TIPODOCUMENTO] ,[NOME], [CDPESSOA], [DEDICEXCL] ) "
                End If

                glbSQL = glbSQL & " Select  distinct * "
                ' The first company creates the work table in the GP work database through SELECT
                ' INTO, so index 1 must always run before the INSERT branch.
                If wgIndice = 1 Then
                    glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & wgtabWorkPessoa
                End If
                glbSQL = glbSQL & " from ( "

                ' The company code and record type 10 are written as constants on every row so
                ' that rows from different companies stay distinguishable in the shared table.
                glbSQL = glbSQL & " SELECT " & arratCdEmpresa(wgIndice) & " as cdEmpresa,  10 as tipoRegistro, "
                glbSQL = glbSQL & " Funcionario.cdMatricula , Funcionario.sqcontrato, Funcionario.dtInclusao,"
                glbSQL = glbSQL & " Funcionario.dtRescisao as datExclusão, "
                glbSQL = glbSQL & " Funcionario.dtAdmissao as datEfetExercicio,"
                glbSQL = glbSQL & " Funcionario.CdDesligamento,"
                ' Rows with situação funcional 3 take the admission date. Other rows take the
                ' retirement date only when flagged 'S' and retired by the selection end date; all
                ' remaining rows get NULL.
                glbSQL = glbSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3  THEN Funcionario.dtAdmissao "
                glbSQL = glbSQL & " ELSE CASE WHEN Funcionario.InAposentado = 'S' "
                glbSQL = glbSQL & "      AND Funcionario.DtAposentadoria <= #" & Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "      THEN Funcionario.DtAposentadoria "
                glbSQL = glbSQL & "      ELSE NULL END"
                glbSQL = glbSQL & " END    AS datConcessaoAposentadoriaPensao,"
                glbSQL = glbSQL & " Funcionario.cdCI,"
                glbSQL = glbSQL & " Funcionario.inContribuiINSS,"
                glbSQL = glbSQL & " Funcionario.dtFimContrato,"
                glbSQL = glbSQL & " Funcionario.dtCalcRescisao,"
                ' Left-pads the situation code to two characters; for example 3 becomes 03.
                glbSQL = glbSQL & " right(replicate('0',2) + convert(VARCHAR,TCMG_FUNCIONARIO.IN_SITUACAO_FUNCIONAL),2) as INDSITUACAOSERVIDORPENSIONISTA, "
                glbSQL = glbSQL & " Funcionario.cdFuncaoCargo,"
                glbSQL = glbSQL & " Funcionario.indAdmissao,"
                glbSQL = glbSQL & " Funcionario.nrProcessoJudicialAdmissao,"
                glbSQL = glbSQL & " P.TpSexo as indSexo,"
                glbSQL = glbSQL & " C.dsCargo AS dscCargo,"
                glbSQL = glbSQL & " L.nmLotacao as dscLotacao,"
                glbSQL = glbSQL & " P.dtNascimento as dataNascimento,"
                glbSQL = glbSQL & " P.NrCpf as numCPF,"

                Dim cdBrasil As Short = 0

                ' The country comparison used in the document CASE depends on licence module 7 and
                ' on whether code 105 exists in Pais; otherwise it falls back to the "greater than
                ' 1" test.
                If supLeLicencaModulos(7, False) Then
                    supConsultaSQL("select cdPais from Pais where cdPais = 105 ", 0, glbDatabaseEmpresaODBC, tabPais)
                    If Not tabPais.EOF Then
                        cdBrasil = 105
                    Else
                        cdBrasil = 1
                    End If
                    tabPais.Close()
                Else
                    cdBrasil = 1
                End If

                ' A non-empty foreign identity number with a qualifying birth country is exported
                ' as the document number. Otherwise the CPF is cast to text, so both branches
                ' yield VARCHAR(20).
                glbSQL = glbSQL & " CAST(CASE WHEN P.nrIdentidadeEstrangeiro <> '' AND  P.cdPaisNascimento "
                If cdBrasil = 105 Then
                    glbSQL = glbSQL & " <> " & cdBrasil & " AND P.CDPAISNASCIMENTO > 0 "
                Else
                    glbSQL = glbSQL & " >  " & cdBrasil
                End If
                glbSQL = glbSQL & " THEN P.nrIdentidadeEstrangeiro ELSE CAST ( P.NrCpf AS VARCHAR(20)) END AS VARCHAR(20)) as nroDocumento,"
                ' Must use the same condition as nroDocumento so that type 3 is always paired with
                ' the foreign number and type 1 with the CPF.
                glbSQL = glbSQL & " CASE WHEN P.nrIdentidadeEstrangeiro <> ''  AND  P.cdPaisNascimento "
                If cdBrasil = 105 Then
                    glbSQL = glbSQL & " <> " & cdBrasil & " AND P.CDPAISNASCIMENTO > 0 "
                Else
                    glbSQL = glbSQL & " >  " & cdBrasil
                End If
                glbSQL = glbSQL & " THEN 3 ELSE 1 END AS tipoDocumento,"
                glbSQL = glbSQL & " P.nmPessoa as nome "
                glbSQL = glbSQL & " , Funcionario.cdPessoa"
                glbSQL = glbSQL & " , C.dedicExcl AS DEDICEXCL"
                glbSQL = glbSQL & " FROM Funcionario "
                ' The inner join keeps only employees that also have a TCMG_FUNCIONARIO row for
                ' the same matrícula and contract.
                glbSQL = glbSQL & " inner join TCMG_FUNCIONARIO on Funcionario.cdMatricula=TCMG_FUNCIONARIO.CD_MATRICULA " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "and FUNCIONARIO.SqContrato=TCMG_FUNCIONARIO.SQ_CONTRATO "
                glbSQL = glbSQL & " LEFT JOIN Cargo C ON C.CDCARGO = Funcionario.cdCargo "
                glbSQL = glbSQL & " LEFT JOIN Pessoa P ON P.cdPessoa = Funcionario.cdpessoa "
                glbSQL = glbSQL & " LEFT JOIN Lotacao L ON Funcionario.CdLocal = L.cdLocal "
                ' These tests refer to L and P, so rows without a matching Lotacao or Pessoa are
                ' dropped even though those tables are LEFT JOINed.
                glbSQL = glbSQL & " Where L.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                glbSQL = glbSQL & " AND P.nrCPF <> 0"
                glbSQL = glbSQL & funSQLSelecao(wgtabWorkFuncionario, dadosSelecaoFuncionario)
                ' The employee must be admitted by the last day of the month being generated;
                ' dates are written month-first inside the # literals.
                glbSQL = glbSQL & " AND (Funcionario.dtAdmissao <= #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, wgDataInicial)), "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & " AND ("
                ' A missing termination date counts as 12/31/2999, so active employees always
                ' pass. Terminated employees pass if they left on or after the start date or still
                ' have a payroll header for that competency.
                glbSQL = glbSQL & "         (COALESCE(Funcionario.dtRescisao, '12/31/2999') >= #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & "      OR ((SELECT COUNT(*) FROM FichaFinanceiraHeader FH"
                glbSQL = glbSQL & "            Where FH.cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & "            AND FH.sqContrato = Funcionario.sqcontrato"
                glbSQL = glbSQL & "          AND FH.dtCompetencia = #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy") & "#) > 0)"
                glbSQL = glbSQL & "      )"

                ' The SQL built so far is rewritten for the work employee table. The cessionário
                ' clause is added afterwards and names that table directly.
                If wgtabWorkFuncionario <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(wgtabWorkFuncionario, glbSQL)
                End If

                'Cessionários
                glbSQL = glbSQL & "      OR (Exists(Select cdMatricula from Funcionario f1 where f1.cdMatriculaTitular = " & wgtabWorkFuncionario & ".cdMatricula and "
                glbSQL = glbSQL & "                                                                f1.sqContratoTitular = " & wgtabWorkFuncionario & ".sqContrato "
                glbSQL = glbSQL & funSQLSelecao(wgtabWorkFuncionario, dadosSelecaoFuncionario)
                glbSQL = glbSQL & "          ))"

                glbSQL = glbSQL & " ) as teste"
                ' Executes the INSERT or SELECT INTO. On failure the main company is reopened and
                ' the run ends.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma, tabGP_Empresas) Then
                    Call AbreDatabaseEmpresa(glbCdEmpresa)
                    Exit Sub
                End If

                ' Removes every single quote from Nome across the whole work table, including rows
                ' added by earlier companies.
                glbSQL = " UPDATE " & NomeDatabaseGPWork & ".DBO." & wgtabWorkPessoa
                glbSQL = glbSQL & " SET Nome =  REPLACE(Nome, '''', '' ) "
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma, tabGP_Empresas) Then
                    Call AbreDatabaseEmpresa(glbCdEmpresa)
                    Exit Sub
                End If

Proxima_Empresa:

            Next

            ' Later lookups and generators run against the logged-in company, whichever company
            ' the loop opened last.
            Call AbreDatabaseEmpresa(glbCdEmpresa)

            Dim CodigoResponsavel = Sicom.BuscarIdResponsavel(wgDataInicial)
            Dim CodigoOrgao = Sicom.BuscarIdOrgao()
            Dim CodigoBaixaLogica As Integer
            Dim CodigoOrgaoTCE = 0

            CodigoOrgaoTCE = Sicom.BuscarCDOrgao()

            If glfCancelaGeracao Then
                GoTo Sai_Rotina
            End If

            DoEvents6()

            ' Cancelling after the company loop shows the "cancelled" message at Fim before the
            ' cleanup.
            If glfCancelaGeracao Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            ' Instance values are set here before the generator calls; IdDataCompetencia is
            ' refreshed for the current month.
            Diretorio = wgPathArqZip
            CdEmpresa = glbCdEmpresa
            IdDataCompetencia = Sicom.BuscaIDCompetencia(wgDataInicial)

            'baia logica

            IdResponsavel = CodigoResponsavel
            EhCargaInicial = Sicom.EhCargaIncial(CodigoCompetenciaCarga)

            ' Outside an initial load, the baixa lógica object can refuse generation and supply
            ' the message to show.
            If Not EhCargaInicial Then
                If Not clsBaixaLogicaMG.PodeGerarArquivo(CodigoCompetenciaCarga, mensagem) Then
                    Call supSMsgBox(mensagem, vbInformation)
                    GoTo Sai_Rotina
                End If
            End If

            ' With no record for the competency, one is inserted using company 0, or the company
            ' code when it is a grouping company. An existing record has its data deleted instead,
            ' so a month can be regenerated.
            If Not clsBaixaLogicaMG.ExisteCompetenciaAtual(CodigoCompetenciaCarga, CodigoBaixaLogica) Then
                If Not Sicom.EhEmpresaAgrupadora(glbCdEmpresa) Then
                    CodigoBaixaLogica = clsBaixaLogicaMG.InsertBaixaLogica(CodigoResponsavel, 0, CodigoOrgao, IdDataCompetencia, 0)
                Else
                    CodigoBaixaLogica = clsBaixaLogicaMG.InsertBaixaLogica(CodigoResponsavel, 0, CodigoOrgao, IdDataCompetencia, glbCdEmpresa)
                End If
            Else
                clsBaixaLogicaMG.DeletaBaixaLogicaDados(CodigoBaixaLogica)
            End If

            IdBaixaLogica = CodigoBaixaLogica

            If glfCancelaGeracao Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            'Gera Arquivo IDE
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo IDE"
            parFrm.Refresh()

            BaixaLogica = clsBaixaLogicaMG
            ' Each generator returns -99 to abort. An abort or a user cancel goes to Fim, which
            ' reports cancellation and cleans up.
            wgOk = mGeraIDE(Year(wgDataInicial), Month(wgDataInicial))
            DoEvents6()

            If glfCancelaGeracao Or wgOk = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            'Gera Arquvo Pessoa
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Pessoa"
            parFrm.Refresh()
            BaixaLogica = clsBaixaLogicaMG
            wgOk = mGeraPessoa(wgtabWorkPessoa)
            DoEvents6()

            If glfCancelaGeracao Or wgOk = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            'Gera Arquvo Vinculos
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Vínculos"
            parFrm.Refresh()
            BaixaLogica = clsBaixaLogicaMG
            wgOk = mGeraVinculo(wgtabWorkPessoa)
            DoEvents6()

            If glfCancelaGeracao Or wgOk = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            'Gera Arquvo Afastamentos
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Afastamentos"
            parFrm.Refresh()
            BaixaLogica = clsBaixaLogicaMG
            wgOk = mGeraAFAST(wgtabWorkPessoa)
            DoEvents6()

            If glfCancelaGeracao Or wgOk = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            'Gera Arquivo TEREM
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Terem"
            parFrm.Refresh()
            wgOk = mGeraTEREM(Year(wgDataInicial), Month(wgDataInicial))
            DoEvents6()


            If glfCancelaGeracao Or wgOk = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            ' COMPETENCIA is set to the current month before FLPGO and the generators after it.
            COMPETENCIA = wgDataInicial

            'Gera arquivo FLPGO
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Folha"
            parFrm.Refresh()
            wgOk = mGeraFLPGO(wgtabWorkPessoa)
            DoEvents6()


            If glfCancelaGeracao Or wgOk = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            'Gera arquivo Repinf
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Respinf"
            parFrm.Refresh()
            Diretorio = wgPathArqZip

            wgOk = mGeraRespinf(Year(wgDataInicial), Month(wgDataInicial), wgtabWorkPessoa, dadosSelecaoFuncionario)
            DoEvents6()


            If glfCancelaGeracao Or wgOk = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            'Gera arquivo Consid
            parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo Consid"
            parFrm.Refresh()
            wgOk = mGeraCONSID()
            If glfCancelaGeracao Or wgOk = -99 Then
                Cancelar = glfCancelaGeracao
                GoTo Fim
            End If

            'Verifica se há críticas
            If Critica.PossuiCriticas Then
                Call supSMsgBox("Ocorreram críticas. Verifique.", vbExclamation)
                relatorio = New clsRelatorioCriticas
                relatorio.Imprime(Critica, Format6(wgDataInicial, "dd/mm/yyyy"))
                GoTo Sai_Rotina
            End If

            ' The zip is built only when the filter option is T. Otherwise the CSV files stay in
            ' the destination folder after success.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                Dim objZip As New clsZIP

                ' For example municipality 123, organ 2 and 01/03/2021 give
                ' FLPG_00123_02_03_2021.zip, so each month has its own archive.
                wgNomeArqZip = "FLPG_" & Format6(MunicipioTCE, "00000") & "_" & Format6(CodigoOrgaoTCE, "00") & "_" & Format6(wgDataInicial, "MM") & "_" & Format6(wgDataInicial, "YYYY") & ".zip"

                parFrm.pnlAviso.Caption = "Aguarde... Gerando Arquivo " & wgNomeArqZip
                parFrm.Refresh()

                ' Abre arquivo comprimido existente.
                Call objZip.Abre(wgPathArqZip & "\" & wgNomeArqZip, enuModoAberturaZip.enZIP_OUVERTURE_AJOUT)

                ' Compactando todos os arquivos do diretório Diretorio.
                objZip.Adiciona(wgPathArqZip & "\" & "IDE.CSV", "", True)
                objZip.Adiciona(wgPathArqZip & "\" & "PESSOA.CSV", "", True)
                objZip.Adiciona(wgPathArqZip & "\" & "TEREM.CSV", "", True)
                objZip.Adiciona(wgPathArqZip & "\" & "FLPGO.CSV", "", True)
                objZip.Adiciona(wgPathArqZip & "\" & "RESPINF.CSV", "", True)
                objZip.Adiciona(wgPathArqZip & "\" & "CONSID.CSV", "", True)

                objZip.Adiciona(wgPathArqZip & "\" & "VIAP.CSV", "", True)
                objZip.Adiciona(wgPathArqZip & "\" & "AFAST.CSV", "", True)

                objZip.Fecha()
                objZip = Nothing

            End If

Proxima_Competencia:

            ' Advances one month; the loop ends once the month passes the end competency.
            wgDataInicial = DateAdd6("m", 1, wgDataInicial)

        Loop

        ' Restores the start date that the month loop replaced with later months.
        dadosSelecaoFuncionario.dtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy")

        glbSQL = "Drop Table " + wgTabWkSicom
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If

        glbSQL = "Drop Table " + wgtabWorkPessoa
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If
        ' When no work employee table was built, wgtabWorkFuncionario still holds Funcionario at
        ' this point.
        glbSQL = "Drop Table " + wgtabWorkFuncionario
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If

        If glfCancelaGeracao Then
            GoTo Sai_Rotina
        End If

        parFrm.pnlAviso.Visible = False
        parFrm.cmdCancelaProcesso.Visible = False

        If wgTabelaAberta Then
            tabGP_Empresas.Close()
        End If

        ' The CSV files are deleted only after they were zipped under option T; without T they are
        ' kept and the message omits a file name.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            Kill(wgPathArqZip & "\" & "IDE.CSV")
            Kill(wgPathArqZip & "\" & "PESSOA.CSV")
            Kill(wgPathArqZip & "\" & "TEREM.CSV")
            Kill(wgPathArqZip & "\" & "FLPGO.CSV")
            Kill(wgPathArqZip & "\" & "RESPINF.CSV")
            Kill(wgPathArqZip & "\" & "CONSID.CSV")
            Kill(wgPathArqZip & "\" & "VIAP.CSV")
            Kill(wgPathArqZip & "\" & "AFAST.CSV")

            Call supSMsgBox("Geração concluída. Arquivo gerado: " & wgNomeArqZip & ".", vbInformation)
        Else
            Call supSMsgBox("Geração concluída.", vbInformation)
        End If
        Call Me.Finaliza()

        Exit Sub

' Reached only through cancellation, and then continues into the shared cleanup.
Fim:
        Call supSMsgBox("Geração cancelada.", vbInformation)

' Shared cleanup for cancel, critique, validation and error exits. It drops the work tables and
' deletes the loose CSV files.
Sai_Rotina:
        dadosSelecaoFuncionario.dtDe = Format6("01/" & parFrm.mskdtCompetencia.FormattedText, "dd/mm/yyyy")

        glbSQL = "Drop Table " + wgTabWkSicom
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then

        End If

        glbSQL = "Drop Table " + wgtabWorkPessoa
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If

        glbSQL = "Drop Table " + wgtabWorkFuncionario
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If

        ' Files that were never created would make Kill fail, so errors are ignored from here on.
        On Error Resume Next

        Kill(wgPathArqZip & "\" & "IDE.CSV")
        Kill(wgPathArqZip & "\" & "PESSOA.CSV")
        Kill(wgPathArqZip & "\" & "TEREM.CSV")
        Kill(wgPathArqZip & "\" & "FLPGO.CSV")
        Kill(wgPathArqZip & "\" & "RESPINF.CSV")
        Kill(wgPathArqZip & "\" & "CONSID.CSV")
        Kill(wgPathArqZip & "\" & "VIAP.CSV")
        Kill(wgPathArqZip & "\" & "AFAST.CSV")

        Exit Sub

Trata_Erro:
        ' Restores the default pointer before showing the translated error text, then runs the
        ' same cleanup as a cancel.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        GoTo Sai_Rotina

    End Sub

End Class
