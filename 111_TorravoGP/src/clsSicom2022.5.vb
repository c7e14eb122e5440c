' Builds the RESPINF, CONSID and VIAP semicolon-separated CSV files in glfDiretorio, and prepares
' the rows for an absence file, for the competency month in glfdtCompetencia. It also copies the
' previous month's TCMG_COMPETENCIA configuration to the current month. The generators read from
' the company database and from a work table whose name the caller passes in. mGeraVinculo loads
' its rows through mGeraVinculoLeitura, and mGeraAFASTLeitura returns a container for the caller
' to consume. The generators share one return-code scheme: -1 when done, 0 when a blocking Critica
' entry stops generation, and -99 after an error. Each written file has its final line break
' removed by path after the file is closed.
Option Explicit On

Imports Torravo.Comum
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Friend Class clsSicom2022
    Implements ISicomGera

    Public Function mGeraRespinf(ByVal parExercicio As Short, ByVal parMes As Short, ByVal parnmTabela As String, ByVal dadosSelecaoFuncionario As Seleciona) As Short
        Dim sSQL As String = ""
        Dim numArquivoVinc As Short
        Dim Registro As String = ""
        Dim rsRespinf As DAORecordset
        Dim dtCompetencia As String = ""

        ' -1 is the success value, so leaving early without reaching any other assignment counts
        ' as success.
        mGeraRespinf = -1

        ' Nothing is written, and the result stays -1, unless the filter option is "T".
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            ' Builds the first day of the competency month, e.g. parMes 3 and parExercicio 2022
            ' give "01/03/2022", the base for both dates in the record.
            dtCompetencia = VB6Methods.Format6("01/" & CStr(parMes) & "/" & CStr(parExercicio), "dd/mm/yyyy", 0, 0)
            numArquivoVinc = CShort(VB6FileMethods.FreeFile6(0))
            VB6FileMethods.FileOpen6(numArquivoVinc, glfDiretorio & "\RESPINF.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            ' TOP 1 with ORDER BY dtFinal DESC keeps the row with the latest final validity date.
            ' The inner join with the work table means the responsible person must also appear in
            ' parnmTabela, or the result is empty.
            sSQL = " SELECT TOP 1 " & CStr(glbCdEmpresa) & " as cdEmpresa, R.ID, R.DT_INICIO_VIGENCIA as dtInicio, R.DT_FINAL_VIGENCIA as dtFinal,"
            sSQL = sSQL & " P.nmPessoa as NomeResponsavel, P.NrIdentidade as cartIdent, P.NmOrgaoIdentidade as orgEmissorCi, P.nrCPF as cpf, P.sgEstadoIdentidade, TBL.TIPODOCUMENTO, TBL.NRODOCUMENTO "
            sSQL = sSQL & " FROM TCMG_RESPONSAVEL R"
            sSQL = sSQL & " INNER JOIN PESSOA P"
            sSQL = sSQL & " ON R.ID_PESSOA_RESPONSAVEL = P.CdPessoa"
            sSQL = sSQL & " INNER JOIN " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " TBL"
            sSQL = sSQL & " ON TBL.cdPessoa = P.CdPessoa"
            sSQL = sSQL & " WHERE R.id = " & IdResponsavel
            sSQL = sSQL & " ORDER BY dtFinal DESC"


            If (Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.very_open_rs, glbPlataforma, rsRespinf)) = 0 Then
                ' An empty result records a blocking RESPINF critique and returns 0 through the
                ' cleanup label instead of writing a record.
                If rsRespinf.EOF Then
                    Critica.AdicionarCriticaImpeditiva(Critica.RESPINF, "O responsável (empresa " & CStr(glbCdEmpresa) & ") (data " & dtCompetencia & ") não foi parametrizado")
                    mGeraRespinf = 0
                    GoTo el_mGeraRespinf
                Else
                    ' Fields are validated before anything is written, and any RESPINF critique
                    ' raised here aborts with 0, so an invalid record never reaches the file.
                    Call Critica.ValidarCamposRESPINF(rsRespinf)
                    If Critica.ExisteCritica(Critica.RESPINF) Then
                        mGeraRespinf = 0
                        GoTo el_mGeraRespinf
                    End If
                    'CPF;
                    Registro = VB6Methods.Format6(Trim(rsRespinf("cpf").Value), "00000000000", 0, 0) & ";"
                    ' The period start, e.g. "01/03/2022" becomes "01032022".
                    Registro = Registro & VB6Methods.Format6(dtCompetencia, "ddmmyyyy", 0, 0) & ";"
                    ' The last day of the month: add one month, then subtract one day, e.g.
                    ' 01/03/2022 → 01/04/2022 → 31/03/2022 → "31032022". This works for 28-, 29-,
                    ' 30- and 31-day months alike.
                    Registro = Registro & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dtCompetencia)), "ddmmyyyy", 0, 0)

                    VB6FileMethods.FilePrintLine6(numArquivoVinc, Registro)

                    ' The file is closed before the final line break is removed by path, so the
                    ' printed line is already on disk.
                    VB6FileMethods.FileClose6(numArquivoVinc)
                    ' Success leaves with -1 and skips the error and cleanup code below.
                    If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\RESPINF.CSV") Then
                        mGeraRespinf = -1
                        Exit Function
                    End If

                End If
            End If

            ' Reached when the recordset could not be created or the line-break removal failed;
            ' both end as -99.
            supRollback()

            Call supSMsgBox(supRetornaErroTraduzido(Err, False), 16)

            mGeraRespinf = -99

' The critique paths jump here with result 0 to close the file and the recordset.
el_mGeraRespinf:
            VB6FileMethods.FileClose6(numArquivoVinc)
            If rsRespinf.EOF = False Then
                rsRespinf.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes CONSID.CSV with the single line "99", the same line mGeraVinculo writes when it has
    ''' nothing to send.
    ''' </summary>
    Public Function mGeraCONSID() As Short
        Dim arquivoVinculo As Short = CShort(VB6FileMethods.FreeFile6(0))
        Dim sSQL As String = ""

        mGeraCONSID = -1

        VB6FileMethods.FileOpen6(arquivoVinculo, glfDiretorio & "\CONSID.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' sSQL holds the file line here, not a query.
        sSQL = "99"

        VB6FileMethods.FilePrintLine6(arquivoVinculo, sSQL)

        VB6FileMethods.FileClose6(arquivoVinculo)

        ' If the trailing line break cannot be removed, the method rolls back, shows the
        ' translated error and returns -99. Otherwise the result stays -1.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\CONSID.CSV") = False Then
            supRollback()
            Call supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
            mGeraCONSID = -99
        End If
    End Function

    ''' <summary>
    ''' Creates the TCMG_COMPETENCIA row for glfdtCompetencia from the row one month earlier. It
    ''' then copies that month's remuneration, discount and ceiling-deduction verb mappings to the
    ''' new row, all inside one transaction. It returns True only when every statement succeeds and
    ''' the commit is reached.
    ''' </summary>
    Public Function CopiaDadosCompetenciaAnterior() As Boolean Implements ISicomGera.CopiaDadosCompetenciaAnterior
        Dim IdCompetenciaAnterior As Short
        Dim IdCompetenciaNova As Short
        Dim rsTCMG_COMPETENCIA As DAORecordset

        Dim SQL As String

        On Error GoTo TRATA_ERRO

        CopiaDadosCompetenciaAnterior = False

        ' Dates go into the SQL as #MM/DD/YYYY# literals, e.g. 1 March 2022 becomes #03/01/2022#.
        SQL = "SELECT ID FROM TCMG_COMPETENCIA" &
              " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        If (Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.very_open_rs, glbPlataforma, rsTCMG_COMPETENCIA)) = 0 Then
            ' If the current month already has a row, the method returns False with no changes, so
            ' repeated runs never duplicate the competency.
            If Not rsTCMG_COMPETENCIA.EOF Then
                '-- Competencia atual já existe.
                'Quando executa a rotina todos os dias esta sendo criado um novo registro na TCMG_COMPETENCIA
                rsTCMG_COMPETENCIA.Close()
                Exit Function
            Else
                rsTCMG_COMPETENCIA.Close()
                supBeginTrans()
                ' INSERT ... SELECT takes the ceiling value, justification and law fields from the
                ' previous month, e.g. glfdtCompetencia 01/03/2022 reads the row dated
                ' #02/01/2022#. If that month has no row, nothing is inserted.
                SQL = "INSERT INTO TCMG_COMPETENCIA (" &
                      "  DT_COMPETENCIA," &
                      "  VL_TETOREMUNERATORIO," &
                      "  DS_JUSTIFICATIVA, " &
                      "  NR_LEI_TETO," &
                      "  DT_PUBLICACAO_LEI" &
                      ")" &
                      " SELECT " &
                      " #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#" &
                      ", VL_TETOREMUNERATORIO, DS_JUSTIFICATIVA, NR_LEI_TETO, DT_PUBLICACAO_LEI FROM TCMG_COMPETENCIA" &
                      " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "# "


                If (Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.very_cmd_rs, glbPlataforma)) = 0 Then

                    'Recupera o ID da competencia anterior
                    SQL = "SELECT ID FROM TCMG_COMPETENCIA" &
                          " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "#"
                    If (Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.very_open_rs, glbPlataforma, rsTCMG_COMPETENCIA)) = 0 Then
                        If Not rsTCMG_COMPETENCIA.EOF Then
                            ' The ID passes through Val and CShort, so it must fit in a Short. If
                            ' no row is found, the ID stays 0.
                            IdCompetenciaAnterior = CShort(Val(rsTCMG_COMPETENCIA("ID").Value))
                        End If
                        rsTCMG_COMPETENCIA.Close()

                        'Recupera o ID da nova competencia
                        SQL = "SELECT ID FROM TCMG_COMPETENCIA" &
                              " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
                        If (Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.very_open_rs, glbPlataforma, rsTCMG_COMPETENCIA)) = 0 Then
                            If Not rsTCMG_COMPETENCIA.EOF Then
                                ' This ID is read back after the insert, because the INSERT
                                ' statement returns no key.
                                IdCompetenciaNova = CShort(Val(rsTCMG_COMPETENCIA("ID").Value))
                            End If
                            rsTCMG_COMPETENCIA.Close()


                            '-- Verba de Remuneração
                            glbSQL = "INSERT INTO TCMG_VERBA_REMUNERACAO ("
                            glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
                            glbSQL = glbSQL & "CD_VERBA, "
                            glbSQL = glbSQL & "CD_TIPOREMUNERACAOTCE) "

                            glbSQL = glbSQL & " SELECT "
                            glbSQL = glbSQL & IdCompetenciaNova
                            glbSQL = glbSQL & ", CD_VERBA , CD_TIPOREMUNERACAOTCE "

                            glbSQL = glbSQL & " FROM TCMG_VERBA_REMUNERACAO WHERE FK_TCMG_COMPETENCIA = " & IdCompetenciaAnterior
                            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.very_cmd_rs, glbPlataforma)) = 0 Then

                                '-- Verba de Desconto
                                glbSQL = "INSERT INTO TCMG_VERBA_DESCONTO ("
                                glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
                                glbSQL = glbSQL & "CD_VERBA,"
                                glbSQL = glbSQL & "CD_TIPODESCONTOTCE) "
                                glbSQL = glbSQL & " SELECT "
                                glbSQL = glbSQL & IdCompetenciaNova
                                glbSQL = glbSQL & ", CD_VERBA "
                                glbSQL = glbSQL & ", CD_TIPODESCONTOTCE"
                                glbSQL = glbSQL & " FROM TCMG_VERBA_DESCONTO WHERE FK_TCMG_COMPETENCIA = " & IdCompetenciaAnterior
                                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.very_cmd_rs, glbPlataforma)) = 0 Then

                                    ' -- Verbas de Deducoes do Teto Remuneratorio
                                    glbSQL = "INSERT INTO TCMG_VERBA_DEDUCOES_TETO_REMUN ("
                                    glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
                                    glbSQL = glbSQL & "CD_VERBA)"
                                    glbSQL = glbSQL & " SELECT "
                                    glbSQL = glbSQL & IdCompetenciaNova
                                    glbSQL = glbSQL & ", CD_VERBA "
                                    glbSQL = glbSQL & " FROM TCMG_VERBA_DEDUCOES_TETO_REMUN WHERE FK_TCMG_COMPETENCIA = " & IdCompetenciaAnterior
                                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.very_cmd_rs, glbPlataforma)) = 0 Then
                                        ' The commit happens only after all three copies succeed.
                                        ' Any earlier failure falls through to the rollback below.
                                        supCommitTrans()
                                        CopiaDadosCompetenciaAnterior = True
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

' Reached by runtime errors and by any failed statement. The whole transaction is undone and the
' result stays False.
TRATA_ERRO:
        supRollback()

    End Function

    ''' <summary>
    ''' Returns one row per distinct CPF, company, registration number, contract and inclusion date
    ''' from the work table, ordered by CPF, loaded into a clsContainer.
    ''' </summary>
    Public Function mGeraVinculoLeitura(ByVal parnmTabela As String) As clsContainer
        Dim sSQL As String = ""

        sSQL = "SELECT DISTINCT NUMCPF, CDEMPRESA, TIPOREGISTRO, CDMATRICULA, SQCONTRATO, DTINCLUSAO" &
               " FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela &
               " ORDER BY numCPF "

        mGeraVinculoLeitura = New clsContainer
        mGeraVinculoLeitura.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)

    End Function

    Public Function mGeraVinculo(ByVal parnmTabela As String) As Short
        Dim numArquivoVinc As Short
        Dim Registro As String = ""
        Dim oRecordSet_Dados As clsContainer
        Dim Chave As String = ""
        Dim snSiAcaoAfastamento As Boolean = False
        Dim LinhaDadosArquivo As String = ""
        Dim oGeradorMatricula As New GeradorMatricula
        Dim NumMatricula As String

        mGeraVinculo = -1

        On Error GoTo TrataErro

        oRecordSet_Dados = mGeraVinculoLeitura(parnmTabela)
        oRecordSet_Dados.MoveFirst()

        ' A VIAP critique that already exists returns 0 before the file is opened, so no VIAP.CSV
        ' is produced.
        If Critica.ExisteCritica(Critica.VIAP) Then
            mGeraVinculo = 0
            GoTo el_mGeraVinculo
        End If

        numArquivoVinc = CShort(VB6FileMethods.FreeFile6(0))
        VB6FileMethods.FileOpen6(numArquivoVinc, glfDiretorio & "\VIAP.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Not (oRecordSet_Dados.EOF) Then
            ' Called once, before the per-record VIAP checks in the loop, with the competency, the
            ' VIAP file type and the company.
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.VIAP, CdEmpresa)
            Do While Not oRecordSet_Dados.EOF
                ' Progress is (Index + 1) / Count × 100, e.g. index 49 of 200 records shows 25%.
                CType(TceMGForms.frmTCMGGeraArquivos.pnlAviso, VB6Label).Caption = String.Format("Aguarde... Gerando Arquivo Vinculo - {0:N0}%", (((oRecordSet_Dados.Index + 1) / oRecordSet_Dados.Count) * 100))
                CType(TceMGForms.frmTCMGGeraArquivos.pnlAviso, Control).Refresh()
                If glfCancelaGeracao = True Then Exit Function
                ' Lets the form process events between records; the cancel flag checked above is
                ' read on each record.
                VB6Methods.DoEvents6()
                Dim VoInicioVerba As Date = oRecordSet_Dados.FieldByName("dtInclusao").AsDate
                ' The generated registration number is derived from the company, registration,
                ' contract and inclusion date. The same value fills both registration fields of
                ' the line.
                NumMatricula = oGeradorMatricula.GerarMatricula(oRecordSet_Dados.FieldByName("cdEmpresa").AsInteger, oRecordSet_Dados.FieldByName("cdMatricula").AsInteger, oRecordSet_Dados.FieldByName("Sqcontrato").AsInteger, VoInicioVerba)
                'VIAP;
                Registro = "10;"
                Registro = Registro & VB6Methods.Format6(Trim(oRecordSet_Dados.FieldByName("numCPF").AsString), "00000000000", 0, 0) & ";"
                Registro = Registro & NumMatricula & ";"
                Registro = Registro & NumMatricula & ";"
                LinhaDadosArquivo = Registro
                ' The key is fixed width, CPF 11 + company 4 + registration 9 + contract 2 = 26
                ' characters. For example, CPF 123, company 5, registration 42 and contract 1 give
                ' "00000000123000500000004201".
                Chave = VB6Methods.Format6(Trim(oRecordSet_Dados.FieldByName("numCPF").AsString), "00000000000", 0, 0) &
                        VB6Methods.Format6(Trim(oRecordSet_Dados.FieldByName("cdEmpresa").AsString), "0000", 0, 0) &
                        VB6Methods.Format6(Trim(oRecordSet_Dados.FieldByName("cdMatricula").AsString), "000000000", 0, 0) &
                        VB6Methods.Format6(Trim(oRecordSet_Dados.FieldByName("Sqcontrato").AsString), "00", 0, 0)


                ' A line goes to the file only when EnviaDadoParaArquivo returns True. The flag
                ' records that at least one line was written.
                If BaixaLogica.EnviaDadoParaArquivo(Chave, BaixaLogica.VIAP, LinhaDadosArquivo, CdEmpresa) Then
                    VB6FileMethods.FilePrintLine6(numArquivoVinc, Registro)
                    snSiAcaoAfastamento = True
                End If
                ' The key and line are stored for every record, whether or not it was written to
                ' the file.
                BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.VIAP, CdEmpresa, Chave, LinhaDadosArquivo, 0)
                oRecordSet_Dados.MoveNext()
            Loop
        Else
            Registro = "99"
        End If

        '--Quando não existir dados para enviar nas prox. competencia
        If snSiAcaoAfastamento = False Then
            Registro = "99"
            VB6FileMethods.FilePrintLine6(numArquivoVinc, Registro)
        End If

        VB6FileMethods.FileClose6(numArquivoVinc)

        ' Success exits here with -1. A failed line-break removal falls into the error handling
        ' below.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\VIAP.CSV") Then
            Exit Function
        End If
TrataErro:
        VB6FileMethods.FileClose6(numArquivoVinc)
        supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
        mGeraVinculo = -99
' The critique path enters here with 0, and the error path also falls through here after setting
' -99.
el_mGeraVinculo:
        VB6FileMethods.FileClose6(numArquivoVinc)
        oRecordSet_Dados = Nothing
    End Function

    ''' <summary>
    ''' Builds one query per company found in the work table, joined with UNION ALL, and loads the
    ''' absences that start within the competency month into a container.
    ''' </summary>
    Public Function mGeraAFASTLeitura(ByVal parnmTabela As String) As clsContainer
        Dim tmpSQL As String = ""
        ' Finds each company that appears in the work table, along with its physical database
        ' name, which is substituted into the per-company query.
        Dim sSQLEmpresa As String = "SELECT DISTINCT R.CdEmpresa, R.nmFisicoDB FROM RolEmpresas R, " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " P WHERE P.CDEMPRESA = R.CdEmpresa"
        Dim oRecSetDadosEmpresa As New clsContainer
        ' Both limits are MM-DD-YYYY strings, e.g. glfdtCompetencia 01/03/2022 gives dtInicio
        ' "03-01-2022" and dtFinal "03-31-2022".
        Dim dtInicio As String = VB6Methods.Format6(glfdtCompetencia, "MM-DD-YYYY", 0, 0)
        Dim dtFinal As String = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glfdtCompetencia)), "MM-DD-YYYY", 0, 0)
        mGeraAFASTLeitura = New clsContainer

        oRecSetDadosEmpresa.LoadFromSQL(sSQLEmpresa, glbDatabaseEmpresaODBC, 0, False)
        Do While Not oRecSetDadosEmpresa.EOF
            ' An absence must start within the month and must not have ended before the month
            ' starts. DIAS counts its days inclusively, with an open end counted to dtFinal, e.g.
            ' start 03-10 with no end gives 21 + 1 = 22. The interval row with DIAS between
            ' nrDiasDe and nrDiasAte supplies the type, and 9999 is widened to 99999999. An end
            ' after the month is reported as NULL. For types 7, 8 and 99 the return date is the
            ' actual end, or the predicted return when there is no end. For other types the
            ' predicted return is used unless it falls before the month start.
            tmpSQL = tmpSQL & String.Format("
SELECT DISTINCT
        P.NUMCPF,
        P.CDEMPRESA,
        P.nome nmPessoa,
        P.CDMATRICULA,
        P.SQCONTRATO,
        P.dtInclusao,
        AFAST.cdMotivoAfastamento,
        AFAST.DtInicioAfastamento,
        CASE WHEN AFAST.dtFimAfastamento <= '{0}' THEN
			AFAST.dtFimAfastamento
		ELSE NULL 
		END dtFimAfastamento,
        AFAST.cdMotivoAfastamento,
        CASE WHEN TIPO.CD_TIPO_AFASTAMENTO IN (7, 8, 99) THEN
			CASE WHEN AFAST.dtFimAfastamento IS NULL THEN
				T.DATA_PREVISTA_RETORNO
			ELSE
				AFAST.DtFimAfastamento
			END
		ELSE
			CASE WHEN T.DATA_PREVISTA_RETORNO IS NULL THEN
				CASE WHEN AFAST.dtFimAfastamento IS NULL THEN
					NULL
				ELSE
					AFAST.dtFimAfastamento
				END
			ELSE
				CASE WHEN T.DATA_PREVISTA_RETORNO < '{1}' THEN
					AFAST.dtFimAfastamento
				ELSE
					T.DATA_PREVISTA_RETORNO
				END
			END
		END  AS DATA_PREVISTA_RETORNO, 
        TIPO.dsAfastamento,
        TIPO.CD_TIPO_AFASTAMENTO,
        TIPO.DS_TIPO_FASTAMENTO
FROM  {2}.DBO.{3} P
INNER JOIN (SELECT DISTINCT
                  H.CdMatricula,
                  H.SqContrato,
                  H.CdMotivoAfastamento,
                  H.DtInicioAfastamento,
                  H.dtFimAfastamento,
                  (DATEDIFF(DAY, H.dtInicioAfastamento, COALESCE(H.dtFimAfastamento,'{4}'))+1) AS DIAS
            FROM {5}.DBO.HISTORICOAFASTAMENTO H
            LEFT JOIN {6}.DBO.TCMG_AFASTAMENTO_VERBA TAV ON TAV.FK_MOTIVOAFASTAMENTO = H.CdMotivoAfastamento
            WHERE  (H.DtInicioAfastamento  BETWEEN '{7}' AND '{8}') 
              AND (H.DtFimAfastamento   >= '{9}'  OR H.DtFimAfastamento IS NULL)) 
AS AFAST ON P.CDMATRICULA = AFAST.CdMatricula AND P.SQCONTRATO  = AFAST.SqContrato
INNER JOIN (SELECT A.cdAfastamento,
                   A.nrDiasDe,
                   CASE WHEN A.nrDiasAte = 9999 THEN
                      99999999
                   ELSE
                      A.nrDiasAte
                   END AS nrDiasAte,
                   C.CD_TIPO_AFASTAMENTO,
                   C.DS_TIPO_FASTAMENTO,
                   D.DsAfastamento
                FROM {10}.DBO.MotivoAfastamentoIntervalo A
                INNER JOIN {11}.DBO.TCMG_AFASTAMENTO_VERBA B ON B.FK_MOTIVOAFASTAMENTO = A.cdAfastamento AND B.SQINTERVALO = A.sqIntervalo
                INNER JOIN {12}.DBO.TCMG_TIPO_AFASTAMENTO C  ON C.PKID = B.FK_TIPO_AFASTAMENTO
                INNER JOIN {13}.DBO.MotivoAfastamento D      ON D.cdAfastamento = A.cdAfastamento)
AS TIPO ON TIPO.cdAfastamento = AFAST.CdMotivoAfastamento AND AFAST.DIAS BETWEEN TIPO.nrDiasDe AND TIPO.nrDiasAte
LEFT JOIN  {14}.DBO.TCMG_HISTORICO_AFASTAMENTO T ON T.CDMATRICULA = AFAST.CdMatricula AND T.SQCONTRATO = AFAST.SqContrato AND  T.DTINICIOAFASTAMENTO = AFAST.DtInicioAfastamento

WHERE P.cdEmpresa = {15}
  AND  TIPO.CD_TIPO_AFASTAMENTO IS NOT NULL
",
                     dtFinal,
                     dtInicio,
                     NomeDatabaseGPWork,
                     parnmTabela,
                     dtFinal,
                     oRecSetDadosEmpresa.FieldByName("nmFisicoDB").AsString,
                     oRecSetDadosEmpresa.FieldByName("nmFisicoDB").AsString,
                     dtInicio,
                     dtFinal,
                     dtInicio,
                     oRecSetDadosEmpresa.FieldByName("nmFisicoDB").AsString,
                     oRecSetDadosEmpresa.FieldByName("nmFisicoDB").AsString,
                     oRecSetDadosEmpresa.FieldByName("nmFisicoDB").AsString,
                     oRecSetDadosEmpresa.FieldByName("nmFisicoDB").AsString,
                     oRecSetDadosEmpresa.FieldByName("nmFisicoDB").AsString,
                     oRecSetDadosEmpresa.FieldByName("cdEmpresa").AsString
                     )
            oRecSetDadosEmpresa.MoveNext()
            ' UNION ALL separates the company blocks. ORDER BY is added only after the last block,
            ' so it sorts the combined result by CPF.
            If Not oRecSetDadosEmpresa.EOF Then
                tmpSQL = tmpSQL & " UNION ALL "
            Else
                tmpSQL = tmpSQL & " ORDER BY NUMCPF "
            End If
        Loop

        ' With no companies the SQL stays empty, and the method returns an empty container without
        ' running a query.
        If tmpSQL <> "" Then
            mGeraAFASTLeitura.LoadFromSQL(tmpSQL, glbDatabaseEmpresaODBC, 0, False)
        End If
    End Function

End Class
