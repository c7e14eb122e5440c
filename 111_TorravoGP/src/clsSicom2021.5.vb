' Part of a class that writes the RESPINF, CONSID and VIAP CSV export files into glfDiretorio,
' copies one competence's configuration into the next month, and loads the rows the export files
' are built from. Each generator takes a free file number, opens its file for output and writes
' semicolon-separated lines. It then closes the file and passes it to
' funRemoveUltimaQuebraLinhaArquivo, whose result decides success or the error path. The error
' path calls supRollback, shows the translated error and returns -99. mGeraVinculoLeitura and
' mGeraAFASTLeitura only query and return containers; mGeraVinculo consumes the first and also
' records each row through BaixaLogica.
Imports Torravo.GP.Consts
Imports SUConsts
Imports VBLibrary
Imports SULibrary


Partial Friend Class clsSicom2021
    Implements ISicomGera

    ''' <summary>
    ''' Writes RESPINF.CSV with one line for the responsible person whose TCMG_RESPONSAVEL id is
    ''' IdResponsavel. The work table named by parnmTabela is inner-joined by person, so a
    ''' responsible person absent from that table yields no row and a blocking Critica entry.
    ''' Validation failures in Critica.ValidarCamposRESPINF also stop generation before anything is
    ''' written.
    ''' </summary>
    Public Function mGeraRespinf(ByVal parExercicio As Short,
                                 ByVal parMes As Short,
                                 ByVal parnmTabela As String,
                                 ByVal dadosSelecaoFuncionario As Seleciona) As Short
        Dim dataRef As String = ""
        Dim NomeArquivo As Short
        Dim glbSQL As String = ""
        Dim rsResp As DAORecordset ' VBLibrary.DAORecordSet
        Dim cpf As String = ""


        ' Stays -1 when the filter option is not "T", in which case no file is opened or written.
        mGeraRespinf = -1

        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then


            ' Builds the first day of the competence month, e.g. parMes 3 and parExercicio 2021
            ' give "01/3/2021", formatted to "01/03/2021".
            dataRef = VB6Methods.Format6("01" & "/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)
            NomeArquivo = CShort(VB6FileMethods.FreeFile6(0))

            'Abre o Arquivo RESPINF.CSV para gravacão
            VB6FileMethods.FileOpen6(NomeArquivo, glfDiretorio & "\RESPINF.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            ' TOP 1 with ORDER BY dtFinal DESC keeps only the validity period with the latest end
            ' date when the id matches several rows.
            glbSQL = " SELECT TOP 1 " & glbCdEmpresa & " as cdEmpresa, R.ID, R.DT_INICIO_VIGENCIA as dtInicio, R.DT_FINAL_VIGENCIA as dtFinal,"
            glbSQL &= " P.nmPessoa as NomeResponsavel, P.NrIdentidade as cartIdent, P.NmOrgaoIdentidade as orgEmissorCi, P.nrCPF as cpf, P.sgEstadoIdentidade, TBL.TIPODOCUMENTO, TBL.NRODOCUMENTO "
            glbSQL &= " FROM TCMG_RESPONSAVEL R"
            glbSQL &= " INNER JOIN PESSOA P"
            glbSQL &= " ON R.ID_PESSOA_RESPONSAVEL = P.CdPessoa"
            glbSQL &= " INNER JOIN " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " TBL"
            glbSQL &= " ON TBL.cdPessoa = P.CdPessoa"
            glbSQL &= " WHERE R.id = " & IdResponsavel
            glbSQL = glbSQL & " ORDER BY dtFinal DESC"

            If Not supCreateRecordset _
                    (glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsResp) Then
                GoTo Trata_erro
            End If

            ' No matching row is reported as a blocking critique for RESPINF and ends through Fim,
            ' which closes the file.
            If rsResp.EOF Then
                Call Critica.AdicionarCriticaImpeditiva(Critica.RESPINF, "O responsável (empresa " & glbCdEmpresa & ") (data " & dataRef & ") não foi parametrizado")
                mGeraRespinf = False
                GoTo Fim
            End If

            'Validar Campos do Responsável
            Call Critica.ValidarCamposRESPINF(rsResp)
            ' Any RESPINF critique recorded by the validation aborts the file so that no line with
            ' invalid fields is written.
            If Critica.ExisteCritica(Critica.RESPINF) Then
                mGeraRespinf = False
                GoTo Fim
            End If
            ' The line is CPF padded to 11 digits, the month's first day and its last day, all as
            ' ddmmyyyy separated by ";".
            cpf = VB6Methods.Format6(Trim(rsResp("cpf").Value), "00000000000", 0, 0) & ";"
            cpf = cpf & VB6Methods.Format6(dataRef, "ddmmyyyy", 0, 0) & ";"
            ' The last day comes from adding one month and subtracting one day, e.g. 01/03/2021
            ' becomes 01/04/2021, then 31/03/2021, so the line ends "01032021;31032021".
            cpf = cpf & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dataRef)), "ddmmyyyy", 0, 0)

            VB6FileMethods.FilePrintLine6(NomeArquivo, cpf)
            VB6FileMethods.FileClose6(NomeArquivo)
            ' The function returns only when the trailing line break is removed successfully;
            ' otherwise control falls into the error block below.
            If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\RESPINF.CSV") Then
                mGeraRespinf = True
                Exit Function
            End If
' Reached by a failed recordset creation or by falling through; it sets -99 and then continues
' into Fim for cleanup.
Trata_erro:
            Call supRollback()
            Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
            mGeraRespinf = -99
' Shared exit for the critique cases and the error path, closing the output file and the recordset
' if it still has a current row.
Fim:
            VB6FileMethods.FileClose6(NomeArquivo)
            If Not rsResp.EOF Then
                rsResp.Close()
            End If
        End If
    End Function


    ''' <summary>
    ''' Writes CONSID.CSV containing only the line "99", the same marker line mGeraVinculo writes
    ''' when it produces no data rows. The result is -1 on success and -99 when the final file step
    ''' fails.
    ''' </summary>
    Public Function mGeraCONSID() As Short
        Dim NomeArquivo As Short
        Dim strLinha = ""

        NomeArquivo = CShort(VB6FileMethods.FreeFile6(0))

        mGeraCONSID = -1


        VB6FileMethods.FileOpen6(NomeArquivo, glfDiretorio & "\CONSID.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        strLinha = "99"
        VB6FileMethods.FilePrintLine6(NomeArquivo, strLinha)
        VB6FileMethods.FileClose6(NomeArquivo)
        If Not funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\CONSID.CSV") Then
            Call supRollback()
            Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
            mGeraCONSID = -99
        End If

    End Function

    ''' <summary>
    ''' Creates the current competence (glfdtCompetencia) by copying the previous month's
    ''' TCMG_COMPETENCIA row and its three verba tables, inside one transaction. If the current
    ''' competence already exists, it returns False without changing anything. It returns True only
    ''' after the commit; any error rolls back.
    ''' </summary>
    Public Function CopiaDadosCompetenciaAnterior() As Boolean Implements ISicomGera.CopiaDadosCompetenciaAnterior

        On Error GoTo trata_erro
        CopiaDadosCompetenciaAnterior = False
        Dim rsConsulta As DAORecordset ' VBLibrary.DAORecordSet
        Dim CompetenciaAnterior As Short
        Dim CompetenciaCorrente As Short

        ' Dates are sent as # literals in MM/DD/YYYY order, e.g. a competence of 1 March 2021
        ' becomes #03/01/2021#.
        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" &
                            " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#",
                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                      glbPlataforma, rsConsulta) Then
            GoTo trata_erro
        End If

        ' An existing row for the current month means the copy was already done, so the function
        ' leaves early.
        If Not rsConsulta.EOF Then
            rsConsulta.Close()
            Exit Function
        End If

        rsConsulta.Close()

        Call supBeginTrans()

        ' Inserts the new month with the ceiling value, justification and law fields taken from
        ' the previous month's row. With no previous row, nothing is inserted.
        If Not supCreateRecordset(
                "INSERT INTO TCMG_COMPETENCIA (" &
                            "  DT_COMPETENCIA," &
                            "  VL_TETOREMUNERATORIO," &
                            "  DS_JUSTIFICATIVA, " &
                            "  NR_LEI_TETO," &
                            "  DT_PUBLICACAO_LEI" &
                            ")" &
                            " SELECT " &
                            " #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#" &
                            ", VL_TETOREMUNERATORIO, DS_JUSTIFICATIVA, NR_LEI_TETO, DT_PUBLICACAO_LEI" &
                            " FROM TCMG_COMPETENCIA" &
                            " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "# ",
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            GoTo trata_erro
        End If

        ' Both ids are read after the insert so the new row's generated ID can be used as the
        ' foreign key for the copied verbas.
        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" &
                            " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "#",
                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                      glbPlataforma, rsConsulta) Then
            GoTo trata_erro
        End If

        ' With no previous competence the id stays 0, and the copies below select rows with
        ' FK_TCMG_COMPETENCIA = 0.
        If Not rsConsulta.EOF Then
            CompetenciaAnterior = Val(rsConsulta("ID").Value)
        End If

        rsConsulta.Close()

        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" &
                            " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#",
                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset,
                      glbPlataforma, rsConsulta) Then
            GoTo trata_erro
        Else
            If Not rsConsulta.EOF Then
                CompetenciaCorrente = Val(rsConsulta("ID").Value)
            End If

        End If

        rsConsulta.Close()


        ' Each INSERT ... SELECT duplicates the previous competence's rows, replacing only the
        ' foreign key with the current competence id.
        glbSQL = "INSERT INTO TCMG_VERBA_REMUNERACAO ("
        glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
        glbSQL = glbSQL & "CD_VERBA, "
        glbSQL = glbSQL & "CD_TIPOREMUNERACAOTCE) "
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & CompetenciaCorrente
        glbSQL = glbSQL & ", CD_VERBA , CD_TIPOREMUNERACAOTCE "
        glbSQL = glbSQL & " FROM TCMG_VERBA_REMUNERACAO WHERE FK_TCMG_COMPETENCIA = " & CompetenciaAnterior
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            GoTo trata_erro
        End If

        glbSQL = "INSERT INTO TCMG_VERBA_DESCONTO ("
        glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
        glbSQL = glbSQL & "CD_VERBA,"
        glbSQL = glbSQL & "CD_TIPODESCONTOTCE) "
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & CompetenciaCorrente
        glbSQL = glbSQL & ", CD_VERBA "
        glbSQL = glbSQL & ", CD_TIPODESCONTOTCE"
        glbSQL = glbSQL & " FROM TCMG_VERBA_DESCONTO WHERE FK_TCMG_COMPETENCIA = " & CompetenciaAnterior

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            GoTo trata_erro
        End If

        glbSQL = "INSERT INTO TCMG_VERBA_DEDUCOES_TETO_REMUN ("
        glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
        glbSQL = glbSQL & "CD_VERBA)"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & CompetenciaCorrente
        glbSQL = glbSQL & ", CD_VERBA "
        glbSQL = glbSQL & " FROM TCMG_VERBA_DEDUCOES_TETO_REMUN WHERE FK_TCMG_COMPETENCIA = " & CompetenciaAnterior

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            GoTo trata_erro
        End If
        ' Commit happens only after all three verba copies succeed, so the competence row and its
        ' verbas are saved together.
        Call supCommitTrans()

        CopiaDadosCompetenciaAnterior = True

        Exit Function

' Every failure after supBeginTrans lands here and rolls back, leaving the function result False.
trata_erro:
        Call supRollback()
    End Function

    ''' <summary>
    ''' Loads the distinct employment records from the work table into a container ordered by CPF,
    ''' so the rows for one CPF are adjacent. It does not move or validate the rows; the caller does
    ''' both.
    ''' </summary>
    Public Function mGeraVinculoLeitura(ByVal parnmTabela As String) As clsContainer

        Dim glbSQL As String
        Dim rsConsulta As clsContainer


        'Sqcontrato adicionado no select (para saber se a cm tratou mais de um contrato para um mesmo empregado). SS28593
        glbSQL = "SELECT DISTINCT NUMCPF, CDEMPRESA, TIPOREGISTRO"
        glbSQL = glbSQL & ", CDMATRICULA, SQCONTRATO, DTINCLUSAO FROM "
        glbSQL = glbSQL & NomeDatabaseGPWork & ".DBO." & parnmTabela
        glbSQL = glbSQL & " ORDER BY numCPF "

        rsConsulta = New clsContainer
        rsConsulta.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)

        Return rsConsulta


    End Function

    ''' <summary>
    ''' Writes VIAP.CSV with one line per employment record that BaixaLogica allows to be sent.
    ''' Every record is still registered through InsertBaixaLogicaDados. The file is always
    ''' produced: with no sent line it contains only "99".
    ''' </summary>
    Public Function mGeraVinculo(ByVal parnmTabela As String) As Short

        Dim NomeArquivo As Short
        Dim Linha As String = ""
        Dim LinhaBaixaLogica As String = ""
        Dim cpfMat As String = ""
        Dim gerador As New GeradorMatricula
        Dim dataMatricula As Date

        Dim rsConsulta As clsContainer
        Dim gerouPeloMenosUmaLinha As Boolean = False

        mGeraVinculo = True
        On Error GoTo Trata_erro

        rsConsulta = mGeraVinculoLeitura(parnmTabela)
        rsConsulta.MoveFirst()
        ' A VIAP critique already recorded stops generation before the file is opened.
        If Critica.ExisteCritica(Critica.VIAP) Then
            mGeraVinculo = False
            GoTo Fim
        End If

        NomeArquivo = CShort(VB6FileMethods.FreeFile6(0))

        VB6FileMethods.FileOpen6(NomeArquivo, glfDiretorio & "\VIAP.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' The previous competence's BaixaLogica data is prepared only when there are rows to
        ' compare against.
        If rsConsulta.EOF = False Then
            'Limpar tabela de baixa lógica para os dados da competencia corrente
            Call BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.VIAP, CdEmpresa)

            Do Until rsConsulta.EOF
                ' Progress is the 1-based row position over the total, e.g. row 10 of 40 shows
                ' "25%".
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = String.Format("Aguarde... Gerando Arquivo Vinculo - {0:N0}%", (rsConsulta.Index + 1) / rsConsulta.Count * 100)
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()

                ' A cancel request from the form ends the function immediately, without writing
                ' the rest of the file.
                If glfCancelaGeracao Then
                    Exit Function
                End If

                VB6Methods.DoEvents6()

                dataMatricula = rsConsulta.FieldByName("dtInclusao").AsDate
                ' The registration number is produced by GeradorMatricula from company,
                ' registration, contract sequence and inclusion date, and is written twice in the
                ' line.
                cpfMat = gerador.GerarMatricula(rsConsulta.FieldByName("cdEmpresa").AsInteger, rsConsulta.FieldByName("cdMatricula").AsInteger, rsConsulta.FieldByName("Sqcontrato").AsInteger, dataMatricula)
                Linha = "10;"
                Linha = Linha & VB6Methods.Format6(Trim(rsConsulta.FieldByName("numCPF").AsString), "00000000000", 0, 0) & ";"
                Linha = Linha & cpfMat & ";"
                Linha = Linha & cpfMat & ";"

                'Baixa lógica
                LinhaBaixaLogica = Linha
                ' The BaixaLogica key is 26 digits: CPF (11), company (4), registration (9) and
                ' contract (2). For example, company 1, registration 123 and contract 1 give CPF
                ' followed by "000100000012301".
                cpfMat = VB6Methods.Format6(Trim(rsConsulta.FieldByName("numCPF").AsString), "00000000000", 0, 0) _
                     & VB6Methods.Format6(Trim(rsConsulta.FieldByName("cdEmpresa").AsString), "0000", 0, 0) _
                     & VB6Methods.Format6(Trim(rsConsulta.FieldByName("cdMatricula").AsString), "000000000", 0, 0) _
                     & VB6Methods.Format6(Trim(rsConsulta.FieldByName("Sqcontrato").AsString), "00", 0, 0)
                ' Only lines that EnviaDadoParaArquivo accepts go to the file, and they mark that
                ' at least one data line exists.
                If BaixaLogica.EnviaDadoParaArquivo(cpfMat, BaixaLogica.VIAP, LinhaBaixaLogica, CdEmpresa) Then
                    VB6FileMethods.FilePrintLine6(NomeArquivo, Linha)
                    gerouPeloMenosUmaLinha = True
                End If
                ' Called for every row, sent or not, with IdBaixaLogica and the full line text.
                Call BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.VIAP, CdEmpresa, cpfMat, LinhaBaixaLogica, 0)
                rsConsulta.MoveNext()
            Loop
        Else
            Linha = "99"
        End If

        'Vinucaco eh sempre gerado:
        If Not gerouPeloMenosUmaLinha Then
            ' Keeps the file from being empty when no row was sent or the query returned nothing.
            Linha = "99"
            VB6FileMethods.FilePrintLine6(NomeArquivo, Linha)
        End If

        VB6FileMethods.FileClose6(NomeArquivo)
        ' Success leaves with the result still at its initial value; failure falls into the error
        ' block.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\VIAP.CSV") Then
            Exit Function
        End If

' Reached by the On Error handler or by fall-through; it closes the file, rolls back, reports the
' error and sets -99 before Fim.
Trata_erro:

        VB6FileMethods.FileClose6(NomeArquivo)
        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
        mGeraVinculo = -99
' Common cleanup, also used by the early VIAP-critique exit, releasing the file number and the
' container.
Fim:
        VB6FileMethods.FileClose6(NomeArquivo)
        rsConsulta = Nothing
    End Function

    ''' <summary>
    ''' Builds a single UNION ALL query with one SELECT per company database that has employees in
    ''' the work table. It returns the absences that overlap the competence month, last more than 15
    ''' days and have a mapped TCE absence type.
    ''' </summary>
    Public Function mGeraAFASTLeitura(ByVal parnmTabela As String) As clsContainer

        Dim glbSQL As String = ""
        Dim glbSQLFilial As String = ""
        Dim rsFiliais As clsContainer
        Dim dtInicioInt As String
        Dim dtFinalInt As String
        Dim rsConsulta As clsContainer

        glbSQLFilial = "SELECT DISTINCT R.CdEmpresa, R.nmFisicoDB " _
                     & "FROM RolEmpresas R, " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " P " _
                     & "WHERE P.CDEMPRESA = R.CdEmpresa"

        rsFiliais = New clsContainer
        ' Month bounds in MM-DD-YYYY, e.g. competence 03/01/2021 gives 03-01-2021 and, via plus
        ' one month minus one day, 03-31-2021.
        dtInicioInt = VB6Methods.Format6(glfdtCompetencia, "MM-DD-YYYY", 0, 0)
        dtFinalInt = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glfdtCompetencia)), "MM-DD-YYYY", 0, 0)

        rsConsulta = New clsContainer
        rsFiliais.LoadFromSQL(glbSQLFilial, glbDatabaseEmpresaODBC, 0, False)

        Do While Not rsFiliais.EOF
            glbSQL = glbSQL & "SELECT P.NUMCPF , P.CDEMPRESA , P.nome nmPessoa, P.CDMATRICULA , P.SQCONTRATO, P.dtInclusao, H.cdMotivoAfastamento, H.DtInicioAfastamento,"
            glbSQL = glbSQL & "       H.dtFimAfastamento , H.cdMotivoAfastamento, COALESCE(T.DATA_PREVISTA_RETORNO, H.dtFimAfastamento) DATA_PREVISTA_RETORNO,"
            glbSQL = glbSQL & "       MA.dsAfastamento, TA.CD_TIPO_AFASTAMENTO, TA.DS_TIPO_FASTAMENTO "
            glbSQL = glbSQL & "  FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " P,"
            ' Each company's physical database name from RolEmpresas prefixes its absence and TCMG
            ' tables, so every SELECT reads that company's own data.
            glbSQL = glbSQL & "       " & rsFiliais.FieldByName("nmFisicoDB").AsString & ".DBO.HISTORICOAFASTAMENTO H"
            glbSQL = glbSQL & "       LEFT JOIN " & rsFiliais.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_HISTORICO_AFASTAMENTO T"
            glbSQL = glbSQL & "             ON T.CDMATRICULA = H.CdMatricula AND T.SQCONTRATO = H.SqContrato AND T.DTINICIOAFASTAMENTO = H.DtInicioAfastamento"
            glbSQL = glbSQL & "       LEFT JOIN " & rsFiliais.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_AFASTAMENTO_VERBA TAV ON TAV.FK_MOTIVOAFASTAMENTO = H.CdMotivoAfastamento"
            glbSQL = glbSQL & "       LEFT JOIN " & rsFiliais.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_TIPO_AFASTAMENTO TA ON TA.PKID = TAV.FK_TIPO_AFASTAMENTO"
            glbSQL = glbSQL & "       LEFT JOIN " & rsFiliais.FieldByName("nmFisicoDB").AsString & ".DBO.MotivoAfastamento MA ON MA.cdAfastamento = H.CdMotivoAfastamento"
            glbSQL = glbSQL & " WHERE P.cdMatricula = H.cdMatricula"
            glbSQL = glbSQL & "   AND P.SQCONTRATO = H.SqContrato"
            glbSQL = glbSQL & "   AND P.cdEmpresa = " & rsFiliais.FieldByName("cdEmpresa").AsString
            ' Overlap test: the absence starts on or before the last day and ends on or after the
            ' first day, or has no end date.
            glbSQL = glbSQL & "   AND H.DtInicioAfastamento <= #" & dtFinalInt & "# AND (H.DtFimAfastamento >= #" & dtInicioInt & "# OR H.DtFimAfastamento Is NULL)"
            ' The length counts both ends, so 1 to 15 March gives 14+1 = 15 and is excluded, while
            ' 1 to 16 March gives 16 and is kept. An open absence is measured to 12/31/2999.
            glbSQL = glbSQL & "   AND (DATEDIFF(day, H.dtInicioAfastamento, COALESCE(dtFimAfastamento,'12/31/2999'))+1) > 15"
            ' The left joins keep absences without a type mapping; this condition then drops them,
            ' so only motives linked to a TCMG_TIPO_AFASTAMENTO are returned.
            glbSQL = glbSQL & "   AND TA.CD_TIPO_AFASTAMENTO IS NOT NULL"

            ' UNION ALL goes between company blocks, and ORDER BY is appended only after the last
            ' one, so the whole union is sorted by CPF.
            rsFiliais.MoveNext()
            If Not rsFiliais.EOF Then
                glbSQL = glbSQL & " UNION ALL "
            Else
                glbSQL = glbSQL & " ORDER BY NUMCPF "
            End If
        Loop
        ' With no matching companies the query string stays empty, and the returned container is
        ' never loaded.
        If glbSQL <> "" Then
            rsConsulta.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)
        End If

        Return rsConsulta
    End Function

End Class
