' Builds the SICOM export CSV files (RESPINF, CONSID, VIAP) in glfDiretorio, reads the leave
' records, and copies the previous competence's parameter tables into the current one. Each
' generator opens its file with FreeFile6 and writes semicolon-separated lines. It closes the file
' and then calls funRemoveUltimaQuebraLinhaArquivo to drop the trailing line break. The generators
' return -1 on success, 0 when a blocking Critica stops generation, and -99 after rollback and an
' error message. Employee data comes from the work table named by parnmTabela in
' NomeDatabaseGPWork, and the competence month comes from glfdtCompetencia or the parameters.
Imports Torravo
Imports SULibrary
Imports VBLibrary

Partial Friend Class clsSicom2020
    Implements ISicomGera

#Region "Declarações"

#End Region


    ''' <summary>
    ''' Gera dados do responsável pela empresa
    ''' </summary>
    Public Function mGeraRespinf(parExercicio As Int16, parMes As Int16, ByVal parnmTabela As String, ByVal dadosSelecaoFuncionario As Seleciona) As Int16
        '******************************************************************************
        'Finalidade     :Gera Dados do Responsável pela Empresa
        '******************************************************************************

        Dim objRESPINF As DAORecordset
        Dim strSQL As String = ""
        Dim intArquivo As Int16
        Dim strLinha As String = ""
        Dim strPeriodo As String = ""

        ' -1 is the success value, so the early exit below also reports success.
        mGeraRespinf = -1

        ' Unless the filter option is "T", the function returns -1 without creating RESPINF.CSV.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then Exit Function

        ' Builds the first day of the competence month as text; for example, parMes 3 gives a date
        ' beginning "01/03/". This value is used both in the critique message and in the output
        ' line.
        strPeriodo = Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy")

        ' The file is opened before the query so that both exit labels have a handle to close.
        intArquivo = FreeFile6
        FileOpen6(intArquivo, glfDiretorio & "\RESPINF.CSV", OpenMode.Output)

        ' The inner join with the work table returns a row only when the responsible person is
        ' also in the selected set. TOP 1 with ORDER BY dtFinal DESC keeps the row with the latest
        ' final validity.
        strSQL = " SELECT TOP 1 " & glbCdEmpresa & " as cdEmpresa, R.ID, R.DT_INICIO_VIGENCIA as dtInicio, R.DT_FINAL_VIGENCIA as dtFinal,"
        strSQL = strSQL & " P.nmPessoa as NomeResponsavel, P.NrIdentidade as cartIdent, P.NmOrgaoIdentidade as orgEmissorCi, P.nrCPF as cpf, P.sgEstadoIdentidade, TBL.TIPODOCUMENTO, TBL.NRODOCUMENTO "
        strSQL = strSQL & " FROM TCMG_RESPONSAVEL R"
        strSQL = strSQL & " INNER JOIN PESSOA P"
        strSQL = strSQL & " ON R.ID_PESSOA_RESPONSAVEL = P.CdPessoa"
        strSQL = strSQL & " INNER JOIN " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " TBL"
        strSQL = strSQL & " ON TBL.cdPessoa = P.CdPessoa"
        strSQL = strSQL & " WHERE R.id = " & IdResponsavel
        strSQL = strSQL & " ORDER BY dtFinal DESC"

        ' A failed query goes to SaidaComErro, which returns -99.
        If supCreateRecordset(strSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSerial, glbPlataforma, objRESPINF) = True Then
            ' With no row, a blocking critique is recorded and the result is 0. RESPINF.CSV stays
            ' created but empty.
            If objRESPINF.EOF Then
                Critica.AdicionarCriticaImpeditiva(Critica.RESPINF, "O responsável (empresa " & glbCdEmpresa & ") (data " & strPeriodo & ") não foi parametrizado")
                mGeraRespinf = 0
                GoTo ExitSub
            End If

            ' Validation may add RESPINF critiques; if any exist, no line is written and the
            ' result is 0.
            Call Critica.ValidarCamposRESPINF(objRESPINF)

            If Critica.ExisteCritica(Critica.RESPINF) Then
                mGeraRespinf = 0
                GoTo ExitSub
            End If

            ' The line is the CPF zero-padded to 11 digits, the first day of the month, and the
            ' last day of the month. The last day comes from adding one month to the first day and
            ' subtracting one day, so a February start yields the 28th or 29th.
            strLinha = Format6(Trim(objRESPINF("cpf").Value), "00000000000") & ";"
            strLinha = strLinha & Format6(strPeriodo, "ddmmyyyy") & ";"
            strLinha = strLinha & Format6(DateAdd6("d", -1, DateAdd6("m", 1, strPeriodo)), "ddmmyyyy")

            FilePrintLine6(intArquivo, strLinha)

            ' The file must be closed before funRemoveUltimaQuebraLinhaArquivo reworks it on disk.
            FileClose6(intArquivo)

            If Not funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\RESPINF.CSV") Then
                GoTo SaidaComErro
            End If
            mGeraRespinf = -1

        Else

            GoTo SaidaComErro

        End If

        ' On success the function leaves here, so the cleanup under ExitSub is not run.
        Exit Function

' This error path falls through into ExitSub, so the file is closed there as well.
SaidaComErro:

        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), MsgBoxStyle.Critical)
        mGeraRespinf = -99

ExitSub:

        FileClose6(intArquivo)
        ' The recordset is closed only when it is not at EOF.
        If Not objRESPINF.EOF Then objRESPINF.Close()

    End Function

    ''' <summary>
    ''' Gera Registros tipo 99
    ''' </summary>
    Public Function mGeraCONSID() As Int16
        ' CONSID.CSV always holds the single line "99" with its trailing line break removed. The
        ' result is -1, or -99 if the removal fails.
        Dim intArquivo As Int16
        Dim strLinha As String = ""

        intArquivo = FreeFile6()
        Dim flgErro As Int16 = -1

        FileOpen6(intArquivo, glfDiretorio & "\CONSID.CSV", OpenMode.Output)

        strLinha = "99"
        FilePrintLine6(intArquivo, strLinha)
        FileClose6(intArquivo)

        If Not funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\CONSID.CSV") Then
            supRollback()
            supSMsgBox(supRetornaErroTraduzido(Err, False), MsgBoxStyle.Critical)
            flgErro = -99
        End If

        Return flgErro

    End Function

    ''' <summary>
    ''' Copia os parâmetros da competência anterior para a competência atual
    ''' </summary>
    Public Function CopiaDadosCompetenciaAnterior() As Boolean Implements ISicomGera.CopiaDadosCompetenciaAnterior
        Dim idCompetenciaAnterior As Int16
        Dim idCompetenciaAtual As Int16
        Dim objCompetencia As DAORecordset

        ' Any runtime error jumps to TrataErro, which rolls back; the return value then stays
        ' False.
        On Error GoTo TrataErro

        CopiaDadosCompetenciaAnterior = False

        ' If a competence row for glfdtCompetencia already exists, nothing is copied and the
        ' result is False. Dates are written as MM/DD/YYYY between # delimiters in the SQL text.
        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & Format6(glfdtCompetencia, "MM/DD/YYYY") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSerial, glbPlataforma, objCompetencia) Then GoTo TrataErro

        If Not objCompetencia.EOF Then
            objCompetencia.Close()
            Exit Function
        End If
        objCompetencia.Close()

        ' The transaction starts only after the existence check, so the inserts and the copies
        ' below commit or roll back together.
        supBeginTrans()

        ' This copies the previous month's ceiling, justification and law fields into a new row
        ' dated glfdtCompetencia. If the previous month has no row, nothing is inserted.
        If Not supCreateRecordset("INSERT INTO TCMG_COMPETENCIA (" &
                                  "  DT_COMPETENCIA," &
                                  "  VL_TETOREMUNERATORIO," &
                                  "  DS_JUSTIFICATIVA, " &
                                  "  NR_LEI_TETO," &
                                  "  DT_PUBLICACAO_LEI" &
                                  ")" &
                                  " SELECT " &
                                  " #" & Format6(glfdtCompetencia, "MM/DD/YYYY") & "#" &
                                  ", VL_TETOREMUNERATORIO, DS_JUSTIFICATIVA, NR_LEI_TETO, DT_PUBLICACAO_LEI FROM TCMG_COMPETENCIA" &
                                  " WHERE DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY") & "# ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuta, glbPlataforma) Then GoTo TrataErro

        ' Both IDs are read back by date because the new ID is generated by the database. A
        ' missing row leaves the ID at 0.
        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & Format6(DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSerial, glbPlataforma, objCompetencia) Then GoTo TrataErro

        If Not objCompetencia.EOF Then
            ' CShort raises an overflow for IDs above 32767, which sends control to TrataErro.
            idCompetenciaAnterior = CShort(Val(objCompetencia("ID").Value))
        End If
        objCompetencia.Close()

        If Not supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & Format6(glfdtCompetencia, "MM/DD/YYYY") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSerial, glbPlataforma, objCompetencia) Then GoTo TrataErro

        If Not objCompetencia.EOF Then
            idCompetenciaAtual = CShort(Val(objCompetencia("ID").Value))
        End If
        objCompetencia.Close()

        ' The copy keeps every remuneration verb mapping of the previous competence but points it
        ' at the new competence ID. The two inserts that follow do the same for discount verbs and
        ' ceiling deduction verbs.
        glbSQL = "INSERT INTO TCMG_VERBA_REMUNERACAO ("
        glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
        glbSQL = glbSQL & "CD_VERBA, "
        glbSQL = glbSQL & "CD_TIPOREMUNERACAOTCE) "
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & idCompetenciaAtual
        glbSQL = glbSQL & ", CD_VERBA , CD_TIPOREMUNERACAOTCE "
        glbSQL = glbSQL & " FROM TCMG_VERBA_REMUNERACAO WHERE FK_TCMG_COMPETENCIA = " & idCompetenciaAnterior

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuta, glbPlataforma) Then GoTo TrataErro

        glbSQL = "INSERT INTO TCMG_VERBA_DESCONTO ("
        glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
        glbSQL = glbSQL & "CD_VERBA,"
        glbSQL = glbSQL & "CD_TIPODESCONTOTCE) "
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & idCompetenciaAtual
        glbSQL = glbSQL & ", CD_VERBA "
        glbSQL = glbSQL & ", CD_TIPODESCONTOTCE"
        glbSQL = glbSQL & " FROM TCMG_VERBA_DESCONTO WHERE FK_TCMG_COMPETENCIA = " & idCompetenciaAnterior

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuta, glbPlataforma) Then GoTo TrataErro

        glbSQL = "INSERT INTO TCMG_VERBA_DEDUCOES_TETO_REMUN ("
        glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
        glbSQL = glbSQL & "CD_VERBA)"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & idCompetenciaAtual
        glbSQL = glbSQL & ", CD_VERBA "
        glbSQL = glbSQL & " FROM TCMG_VERBA_DEDUCOES_TETO_REMUN WHERE FK_TCMG_COMPETENCIA = " & idCompetenciaAnterior

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuta, glbPlataforma) Then GoTo TrataErro

        ' Only this path returns True.
        supCommitTrans()
        Return True

TrataErro:
        supRollback()

    End Function

    ''' <summary>
    ''' Lê os vínculos dos funcionários selecionados
    ''' </summary>
    Public Function mGeraVinculoLeitura(parnmTabela As String) As clsContainer
        Dim objContainer As clsContainer
        ' DISTINCT yields one row per CPF, company, registration, contract and inclusion date
        ' combination. Rows are ordered by CPF so the output follows that order.
        Dim strSQL As String = "SELECT DISTINCT NUMCPF, CDEMPRESA, TIPOREGISTRO, CDMATRICULA, SQCONTRATO, DTINCLUSAO FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " ORDER BY numCPF "

        objContainer = New clsContainer
        objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        Return objContainer
    End Function

    ''' <summary>
    ''' Gera o arquivo de vínculos (VIAP)
    ''' </summary>
    Public Function mGeraVinculo(parnmTabela As String) As Int16
        Dim intArquivo As Int16
        Dim objVinculo As clsContainer
        Dim strLinha As String = ""
        Dim strChave As String = ""
        Dim flgGerouRegistro As Boolean = False
        Dim strDadoArquivo As String = ""
        Dim objGerador As New GeradorMatricula

        mGeraVinculo = -1

        On Error GoTo TrataErro

        objVinculo = mGeraVinculoLeitura(parnmTabela)
        objVinculo.MoveFirst()

        ' An existing VIAP critique stops generation before the file is opened, and the result is
        ' 0.
        If Critica.ExisteCritica(Critica.VIAP) Then
            mGeraVinculo = 0
            GoTo Saida
        End If

        intArquivo = FreeFile6()
        FileOpen6(intArquivo, glfDiretorio & "\VIAP.CSV", OpenMode.Output)

        If Not objVinculo.EOF Then
            ' This is called once, before the loop, with the competence ID, the VIAP type and the
            ' company.
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, CShort(BaixaLogica.VIAP), CdEmpresa)

            Do While Not objVinculo.EOF
                ' The progress percentage is (Index+1)/Count rounded to two decimals and then
                ' multiplied by 100. For example, Index 2 of Count 4 gives 0.75, shown as 75%.
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Vinculo - " & CDbl(Format6((objVinculo.Index + 1) / objVinculo.Count, "0.00")) * 100 & "%"
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()

                ' Cancelling leaves at once with the current return value of -1.
                If glfCancelaGeracao Then Exit Function

                DoEvents6()

                Dim dtInclusao As Date = objVinculo.FieldByName("dtInclusao").AsDate
                ' The generated registration number depends on the company, registration, contract
                ' and inclusion date, and it is written twice in the line.
                Dim strMatricula As String = objGerador.GerarMatricula(objVinculo.FieldByName("cdEmpresa").AsInteger, objVinculo.FieldByName("cdMatricula").AsInteger, objVinculo.FieldByName("Sqcontrato").AsInteger, dtInclusao)

                ' The line format is "10;CPF;registration;registration;", ending with a semicolon.
                strLinha = "10;"
                strLinha = strLinha & Format6(Trim(objVinculo.FieldByName("numCPF").AsString), "00000000000") & ";"
                strLinha = strLinha & strMatricula & ";"
                strLinha = strLinha & strMatricula & ";"

                strDadoArquivo = strLinha

                ' The key is a fixed-width string of 26 characters: CPF (11), company (4),
                ' registration (9) and contract (2). For example, company 7 becomes "0007".
                strChave = Format6(Trim(objVinculo.FieldByName("numCPF").AsString), "00000000000") &
                           Format6(Trim(objVinculo.FieldByName("cdEmpresa").AsString), "0000") &
                           Format6(Trim(objVinculo.FieldByName("cdMatricula").AsString), "000000000") &
                           Format6(Trim(objVinculo.FieldByName("Sqcontrato").AsString), "00")

                ' The line is printed only when EnviaDadoParaArquivo accepts the key and data.
                ' Only then is the flag set.
                If BaixaLogica.EnviaDadoParaArquivo(strChave, BaixaLogica.VIAP, strDadoArquivo, CShort(CdEmpresa)) Then
                    FilePrintLine6(intArquivo, strLinha)
                    flgGerouRegistro = True
                End If

                ' The record is stored for every contract, whether or not it was written to the
                ' file.
                BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.VIAP, CdEmpresa, strChave, strDadoArquivo, 0)

                objVinculo.MoveNext()
            Loop
        Else
            strLinha = "99"
        End If

        ' If no contract line was written, including when the container is empty, the file gets
        ' the single line "99".
        If Not flgGerouRegistro Then
            strLinha = "99"
            FilePrintLine6(intArquivo, strLinha)
        End If

        FileClose6(intArquivo)

        ' If removing the trailing break fails, control falls through into the error handling
        ' below.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\VIAP.CSV") Then
            Return -1
        End If

' This path falls through into Saida, so the file-closing code runs again there.
TrataErro:
        FileClose6(intArquivo)
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), MsgBoxStyle.Critical)
        mGeraVinculo = -99

Saida:
        FileClose6(intArquivo)
        objVinculo = Nothing

    End Function

    ''' <summary>
    ''' Lê os afastamentos da competência dos funcionários selecionados
    ''' </summary>
    Public Function mGeraAFASTLeitura(parnmTabela As String) As clsContainer
        Dim objAfastamentos As clsContainer
        Dim strSQL As String = ""
        ' This lists each company that appears in the work table, together with the physical
        ' database that holds its leave history.
        Dim strSQLEmpresas As String = "SELECT DISTINCT R.CdEmpresa, R.nmFisicoDB FROM RolEmpresas R, " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " P WHERE P.CDEMPRESA = R.CdEmpresa"
        Dim objEmpresas As New clsContainer
        ' The first and last days of the competence month are formatted MM-DD-YYYY for the #
        ' delimited literals.
        Dim strDataInicio As String = Format6(glfdtCompetencia, "MM-DD-YYYY")
        Dim strDataFim As String = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia)), "MM-DD-YYYY")

        objAfastamentos = New clsContainer

        objEmpresas.LoadFromSQL(strSQLEmpresas, glbDatabaseEmpresaODBC, 0, False)

        ' One SELECT is built per company against that company's database. The SELECTs are joined
        ' with UNION ALL, and ORDER BY NUMCPF is added after the last one.
        Do While Not objEmpresas.EOF
            strSQL = strSQL & "SELECT P.NUMCPF , P.CDEMPRESA , P.nome nmPessoa, P.CDMATRICULA , P.SQCONTRATO, P.dtInclusao, H.cdMotivoAfastamento, H.DtInicioAfastamento,"
            strSQL = strSQL & "       H.dtFimAfastamento , H.cdMotivoAfastamento, COALESCE(T.DATA_PREVISTA_RETORNO, H.dtFimAfastamento) DATA_PREVISTA_RETORNO,"
            strSQL = strSQL & "       MA.dsAfastamento, TA.CD_TIPO_AFASTAMENTO, TA.DS_TIPO_FASTAMENTO "
            strSQL = strSQL & "  FROM " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " P,"
            strSQL = strSQL & "       " & objEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.HISTORICOAFASTAMENTO H"
            strSQL = strSQL & "       LEFT JOIN " & objEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_HISTORICO_AFASTAMENTO T"
            strSQL = strSQL & "             ON T.CDMATRICULA = H.CdMatricula AND T.SQCONTRATO = H.SqContrato AND T.DTINICIOAFASTAMENTO = H.DtInicioAfastamento"
            strSQL = strSQL & "       LEFT JOIN " & objEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_AFASTAMENTO_VERBA TAV ON TAV.FK_MOTIVOAFASTAMENTO = H.CdMotivoAfastamento"
            strSQL = strSQL & "       LEFT JOIN " & objEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.TCMG_TIPO_AFASTAMENTO TA ON TA.PKID = TAV.FK_TIPO_AFASTAMENTO"
            strSQL = strSQL & "       LEFT JOIN " & objEmpresas.FieldByName("nmFisicoDB").AsString & ".DBO.MotivoAfastamento MA ON MA.cdAfastamento = H.CdMotivoAfastamento"
            strSQL = strSQL & " WHERE P.cdMatricula = H.cdMatricula"
            strSQL = strSQL & "   AND P.SQCONTRATO = H.SqContrato"
            strSQL = strSQL & "   AND P.cdEmpresa = " & objEmpresas.FieldByName("cdEmpresa").AsString
            ' This keeps any leave that overlaps the month: it starts on or before the last day
            ' and ends on or after the first day, or has no end.
            strSQL = strSQL & "   AND H.DtInicioAfastamento <= #" & strDataFim & "# AND (H.DtFimAfastamento >= #" & strDataInicio & "# OR H.DtFimAfastamento Is NULL)"
            ' The leave length is counted inclusively and must exceed 15 days, and an open-ended
            ' leave is measured to a far-future date. For example, a leave from day 1 to day 16
            ' gives DATEDIFF 15, plus 1 is 16, so it is kept; day 1 to day 15 gives 15, so it is
            ' dropped.
            strSQL = strSQL & "   AND (DATEDIFF(day, H.dtInicioAfastamento, COALESCE(dtFimAfastamento,'12/31/2999'))+1) > 15"

            objEmpresas.MoveNext()

            If Not objEmpresas.EOF Then
                strSQL = strSQL & " UNION ALL "
            Else
                strSQL = strSQL & " ORDER BY NUMCPF "
            End If
        Loop

        ' With no matching companies, no query runs and an empty container is returned.
        If strSQL <> "" Then
            objAfastamentos.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)
        End If

        Return objAfastamentos
    End Function

End Class
