' Brings a company database up to version 5141000 by running schema changes, release-record setup
' and data corrections in a fixed order from AtualizaVersao5141000. Most steps first ask
' AuditaBaseDados or AuditaBaseDados_AuditaDB whether a table or column is present and change the
' schema only when it is reported absent. Statements are built in the shared glbSQL buffer and run
' through supCreateRecordset, with supBeginTrans, supCommitTrans and supRollback around the data
' changes. The release steps log failed SQL to locFile and set glbRelatorioCancelado, while the
' other steps roll back. The version number is written only after every step has run.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VBRUN
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUCRYPTO
Imports SULibrary.modSUPRINT
Imports GP.Comum


Module ReleaseUpgrade5141000

    ''' <summary>
    ''' Key passed to supCriptografaXOR when the initial release number is encrypted in
    ''' subAtualizaRelease_5141000, so changing it changes the ciphertext stored in Paralelo_GPV and
    ''' VERSAOBANCO.
    ''' </summary>
    Private Const dsChaveCriptografia As String = "RELEASE"


    ''' <summary>
    ''' subCriaCampos_Release must run before subAtualizaRelease_5141000, because the latter writes
    ''' the nrVersaoRelease and crcVersaoRelease columns that the former adds to VERSAOBANCO.
    ''' </summary>
    Public Sub AtualizaVersao5141000()
        ' A runtime error that a called routine does not trap itself jumps to Trata_Erro, which
        ' shows the message and leaves before the version number is recorded.
        On Error GoTo Trata_Erro

        Call subAcertaIndices()
        Call subAtualizaTabela_INSTALACAOFERIAS()
        Call subAtualizaTabela_PERIODOCONCESSAO()

        Call subCriaCampos_Release()
        Call subCriaTabela_ParaleloGPV()

        Call subAtualizaRelease_5141000()

        'Chamar procedures no final da atualizacao, para nao ocorrer erros.

        '-----Correcao Contratacao-------------------------------
        VI_subAjusta_HISTORICO_TEMPO_SERVICO_CONTR_FAIXA()
        ' Must follow the insert above so that rows it adds are present when the later
        ' Nr_Sequencia fill and the delete run on the same table.
        VI_subAjusta_nrDias_HistoricoTempoServico()
        VI_subAjustaTabela_Historico_Tempo_Servico_Contr_Faixa()
        VI_subExclui_Historico_Tempo_Servico_Contr_Faixa_Sem_TempoAnterior()
        '--------------------------------------------------------


        Call VI_subIncluiCampo254_TipoRelatorioXCampo()


        ' AtualizaVersaoEmpresa is attempted only when supAtualizaVersao returns True, and its own
        ' result leads to no further action.
        If supAtualizaVersao(5141000, 5141000) Then
            If AtualizaVersaoEmpresa(5141000, 5141000) Then
            End If
        End If
        Exit Sub

Trata_Erro:
        ' The error text comes from supRetornaErroTraduzido, shown in a critical message box.
        MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Adds two VARCHAR(256) columns to VERSAOBANCO that hold the encrypted release number and its
    ''' CRC, each added only when the audit reports it absent.
    ''' </summary>
    Public Sub subCriaCampos_Release()
        Dim strSQL As String

        strSQL = ""
        If Not AuditaBaseDados("GP", "VERSAOBANCO", "nrVersaoRelease", "", 0) Then
            strSQL = "ALTER TABLE VERSAOBANCO ADD nrVersaoRelease VARCHAR(256) "
            If Not supCreateRecordset(strSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                ' Failure logs the statement and error to locFile, flags the run as cancelled and
                ' leaves, so the second column is not attempted.
                FilePrintLine6(locFile, strSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "VERSAOBANCO", "crcVersaoRelease", "", 0) Then
            strSQL = "ALTER TABLE VERSAOBANCO ADD crcVersaoRelease VARCHAR(256) "
            If Not supCreateRecordset(strSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, strSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                ' Same logging as for the first column; this is the last step, so no exit is
                ' needed.
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates Paralelo_GPV when absent. nrVersaoRelease is only VARCHAR(5) because it holds the
    ''' plain release number, such as "000", while the encrypted and CRC forms get 256 characters.
    ''' </summary>
    Public Sub subCriaTabela_ParaleloGPV()

        If Not AuditaBaseDados("GP", "Paralelo_GPV", " ", " ", 0) Then
            glbSQL = "CREATE TABLE Paralelo_GPV ("
            glbSQL = glbSQL & "dtRelease Date,"
            glbSQL = glbSQL & "nrVersao VARCHAR(10),"
            glbSQL = glbSQL & "nrVersaoRelease VARCHAR(5),"
            glbSQL = glbSQL & "nrVersaoReleaseCrip VARCHAR(256),"
            glbSQL = glbSQL & "crcVersaoRelease VARCHAR(256))"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds the SMALLINT flag FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA, then sets it to 0 where it is
    ''' NULL, so existing rows end with 0. Both statements share one transaction, and a failure in
    ''' either rolls back with nothing logged.
    ''' </summary>
    Public Sub subAtualizaTabela_INSTALACAOFERIAS()


        If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOFERIAS", "FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA", " ", 0) Then

            Call supBeginTrans()

            glbSQL = "ALTER TABLE INSTALACAOFERIAS ADD COLUMN FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA SMALLINT default 0"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                glbSQL = "UPDATE INSTALACAOFERIAS SET FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = 0 WHERE FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA IS NULL"
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                End If

            Else
                Call supRollback()
            End If


        End If
    End Sub
    ''' <summary>
    ''' Same two-step column addition and NULL fill as subAtualizaTabela_INSTALACAOFERIAS, applied
    ''' to PERIODOCONCESSAO.
    ''' </summary>
    Public Sub subAtualizaTabela_PERIODOCONCESSAO()


        If Not AuditaBaseDados_AuditaDB("GP", "PERIODOCONCESSAO", "FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA", " ", 0) Then

            Call supBeginTrans()

            glbSQL = "ALTER TABLE PERIODOCONCESSAO ADD COLUMN FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA SMALLINT default 0"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                glbSQL = "UPDATE PERIODOCONCESSAO SET FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = 0 WHERE FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA IS NULL"
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                End If

            Else
                Call supRollback()
            End If


        End If
    End Sub

    ''' <summary>
    ''' Creates a faixa row, with CD_FAIXA and IN_SITUACAO set to 0, for each contract history row
    ''' marked inTempoServico = -1 whose person, matricula and contract have no faixa row yet. A TOP
    ''' 1 probe with the same filter skips the transaction when nothing qualifies.
    ''' </summary>
    Private Sub VI_subAjusta_HISTORICO_TEMPO_SERVICO_CONTR_FAIXA()
        Dim rs As DAORecordset

        '---------------------------------
        'Seleciona tudo que foi importado do folharios

        On Error GoTo ErrorHandler

        ' 11 is the hourglass pointer; it is reset to 0 on the normal exit path.
        Screen6.MousePointer = 11

        glbSQL = "Select top 1 HTSC.* from HISTORICOTEMPOSERVICOCONTR HTSC"
        glbSQL = glbSQL & " Where inTempoServico = -1"
        glbSQL = glbSQL & " AND not exists  (SELECT HTSCF.* FROM HISTORICO_TEMPO_SERVICO_CONTR_FAIXA  HTSCF"
        glbSQL = glbSQL & "              Where HTSC.cdPessoa = HTSCF.CD_PESSOA And HTSC.cdMatricula = HTSCF.CD_MATRICULA"
        glbSQL = glbSQL & "              AND HTSC.SQCONTRATO = HTSCF.SQ_CONTRATO )"
        ' Mode 2 returns the probe result in rs; the INSERT below runs in mode 4 with no
        ' recordset.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
            If Not rs.EOF Then
                Call supBeginTrans()
                'Parte 1-------------------------------
                If Not supCreateRecordset("INSERT INTO HISTORICO_TEMPO_SERVICO_CONTR_FAIXA" & _
                                            "  SELECT DISTINCT HistoricoTempoServicoContr.CdPessoa As CD_PESSOA," & _
                                            "  HistoricoTempoServicoContr.DtDe As DT_DE," & _
                                            "  HistoricoTempoServicoContr.cdMatricula As CD_MATRICULA," & _
                                            "  HistoricoTempoServicoContr.sqContrato As SQ_CONTRATO," & _
                                            "  HistoricoTempoServicoContr.tpMovimento As CD_TIPO_MOVIMENTO," & _
                                            "  0 As CD_FAIXA," & _
                                            "  0 As IN_SITUACAO" & _
                                            "  From HistoricoTempoServicoContr" & _
                                            "  Where HistoricoTempoServicoContr.inTempoServico = -1" & _
                                            "  AND not exists  (SELECT HTSCF.* FROM HISTORICO_TEMPO_SERVICO_CONTR_FAIXA  HTSCF" & _
                                            "  Where HistoricoTempoServicoContr.cdPessoa = HTSCF.CD_PESSOA And HistoricoTempoServicoContr.cdMatricula = HTSCF.CD_MATRICULA" & _
                                            "  AND HistoricoTempoServicoContr.SQCONTRATO = HTSCF.SQ_CONTRATO )", _
                                            640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) <> 0 Then
                End If


                Call supCommitTrans()

            End If

            Screen6.MousePointer = 0

            Exit Sub
        End If

ErrorHandler:
        Call supRollback()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills nrDias where it is 0 as an inclusive day count, DateDiff in days plus 1; for example,
    ''' a period from day 1 to day 10 of a month gives 9 + 1 = 10. HistoricoTempoServico is handled
    ''' first, then HistoricoTempoServicoContr, each with its own probe and transaction.
    ''' </summary>
    Private Sub VI_subAjusta_nrDias_HistoricoTempoServico()
        Dim rs As DAORecordset

        '---------------------------------
        'Seleciona tudo que foi ajusta nrdias =  dtAte - dtDe + 1

        On Error GoTo ErrorHandler

        Screen6.MousePointer = 11

        glbSQL = "Select top 1 nrdias from HistoricoTempoServico"
        glbSQL = glbSQL & " where nrDias = 0 "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
            If Not rs.EOF Then
                Call supBeginTrans()
                'Parte 1-------------------------------
                If Not supCreateRecordset("Update HistoricoTempoServico" & _
                                            "  SET nrDias = DateDiff(d, dtDe, dtAte )  + 1 " & _
                                            "  where nrDias = 0", _
                                            640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) <> 0 Then
                End If

                Call supCommitTrans()
            End If


            ' Reached only when the first probe query succeeded, whether or not it found rows.
            glbSQL = "Select top 1 nrdias from HistoricoTempoServicoContr"
            glbSQL = glbSQL & " where nrDias = 0 "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
                If Not rs.EOF Then
                    Call supBeginTrans()
                    'Parte 1-------------------------------
                    If Not supCreateRecordset("Update HistoricoTempoServicoContr" & _
                                                "  SET nrDias = DateDiff(d, dtDe, dtAte )  + 1 " & _
                                                "  where nrDias = 0", _
                                                640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) <> 0 Then
                    End If

                    Call supCommitTrans()

                End If

                Screen6.MousePointer = 0

                Exit Sub
            End If
        End If

ErrorHandler:
        Call supRollback()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Adds Nr_Sequencia to the faixa table and fills it from the contract history row with the
    ''' same person, matricula, contract and start date flagged inFaixaTempo = -1. TOP 1 with
    ''' ascending order takes the lowest, so matches numbered 3 and 5 give 3. Only rows still NULL
    ''' are updated.
    ''' </summary>
    Private Sub VI_subAjustaTabela_Historico_Tempo_Servico_Contr_Faixa()


        If Not AuditaBaseDados_AuditaDB("GP", "Historico_Tempo_Servico_Contr_Faixa", "Nr_Sequencia", " ", 0) Then

            Call supBeginTrans()

            glbSQL = "ALTER TABLE Historico_Tempo_Servico_Contr_Faixa ADD COLUMN Nr_Sequencia SMALLINT default 0"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                glbSQL = "UPDATE historico_tempo_servico_contr_faixa "
                glbSQL = glbSQL & " SET NR_SEQUENCIA = (Select TOP 1 nrSequencia from historicotemposervicocontr htsc "
                glbSQL = glbSQL & " Where htsc.cdPessoa = historico_tempo_servico_contr_faixa.CD_PESSOA"
                glbSQL = glbSQL & " AND htsc.CDMATRICULA = historico_tempo_servico_contr_faixa.CD_mATRICULA"
                glbSQL = glbSQL & " AND htsc.SQCONTRATO = historico_tempo_servico_contr_faixa.SQ_cONTRATO"
                glbSQL = glbSQL & " AND htsc.DTDE = historico_tempo_servico_contr_faixa.DT_DE"
                glbSQL = glbSQL & " AND inFaixaTempo = - 1 "
                glbSQL = glbSQL & " ORDER BY NRSEQUENCIA ASC)"
                glbSQL = glbSQL & " Where NR_SEQUENCIA Is Null"


                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                End If

            Else
                Call supRollback()
            End If


        End If
    End Sub
    ''' <summary>
    ''' Deletes faixa rows whose contract history row, matched on person, matricula, contract and
    ''' start date, has inFaixaTempo = 0. This runs on every upgrade without an audit check; when no
    ''' rows join, nothing is deleted and the commit still runs.
    ''' </summary>
    Private Sub VI_subExclui_Historico_Tempo_Servico_Contr_Faixa_Sem_TempoAnterior()
        Call supBeginTrans()
        glbSQL = "DELETE historico_tempo_servico_contr_faixa "
        glbSQL = glbSQL & " FROM historico_tempo_servico_contr_faixa "
        glbSQL = glbSQL & " inner join historicotemposervicocontr htsc on "
        glbSQL = glbSQL & "     (htsc.cdPessoa = historico_tempo_servico_contr_faixa.CD_PESSOA "
        glbSQL = glbSQL & "      AND htsc.CDMATRICULA = historico_tempo_servico_contr_faixa.CD_mATRICULA "
        glbSQL = glbSQL & "      AND htsc.SQCONTRATO = historico_tempo_servico_contr_faixa.SQ_cONTRATO "
        glbSQL = glbSQL & "      AND htsc.DTDE = historico_tempo_servico_contr_faixa.DT_DE )"
        glbSQL = glbSQL & " Where htsc.inFaixaTempo = 0"


        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Call supCommitTrans()
        Else
            Call supRollback()
        End If
    End Sub

    ''' <summary>
    ''' Links field 254 to report type 9 in TipoRelatorioXCampo when that pair is missing. It uses
    ''' glbDatabase rather than the company database and reads through the shared snpWork1
    ''' recordset.
    ''' </summary>
    Private Sub VI_subIncluiCampo254_TipoRelatorioXCampo()
        glbSQL = "Select * from TipoRelatorioXCampo "
        glbSQL = glbSQL & " where cdTipoRelatorio = 9 "
        glbSQL = glbSQL & " and cdCampo = 254 "

        ' When the pair already exists, the empty branch leaves the table untouched.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpWork1) Then
            If Not snpWork1.EOF Then
            Else
                Call supBeginTrans()

                glbSQL = "INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, " & " cdCampo) values (9, " & " 254)"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                    ' A failed insert jumps to ErrorHandler so the open transaction is rolled
                    ' back.
                    GoTo ErrorHandler
                End If

                Call supCommitTrans()
            End If

            snpWork1.Close()

            Exit Sub
        End If

ErrorHandler:
        Call supRollback()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Stores the initial release "000" when Paralelo_GPV is reported absent. The plain value, its
    ''' XOR encryption with dsChaveCriptografia and its CRC from zzz_Calcula_Crc_Release go into
    ''' Paralelo_GPV, and the encrypted form and CRC are copied to VERSAOBANCO.
    ''' </summary>
    Public Sub subAtualizaRelease_5141000()
        Dim strCRC As String
        Dim strCrypt As String
        Dim strVersao As String
        Dim dtRelease As Date
        strCrypt = ""
        strCRC = ""
        strVersao = ""

        If Not AuditaBaseDados("GP", "Paralelo_GPV", " ", " ", 0) Then
            'Grava Primeira versao do release
            dtRelease = Today
            strVersao = "000"
            strCrypt = supCriptografaXOR(strVersao, dsChaveCriptografia)
            strCRC = zzz_Calcula_Crc_Release(strVersao)
            glbSQL = "INSERT INTO Paralelo_GPV ("
            glbSQL = glbSQL & "dtRelease, "
            glbSQL = glbSQL & "nrVersao, "
            glbSQL = glbSQL & "nrVersaoRelease, "
            glbSQL = glbSQL & "nrVersaoReleaseCrip, "
            glbSQL = glbSQL & "crcVersaoRelease)"
            glbSQL = glbSQL & "VALUES ("
            ' The date is written month first between # delimiters, and each string value is
            ' wrapped in double quotes with embedded quotes doubled by supDuplicaAspas.
            glbSQL = glbSQL & "#" & Format6(dtRelease, "mm/dd/yyyy", 0, 0) & "#,"
            glbSQL = glbSQL & """" & supDuplicaAspas(5220100) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(strVersao) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(strCrypt) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(strCRC) & """"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If

            'Grava a versao do release na tabela de versao
            glbSQL = "UPDATE VERSAOBANCO SET nrVersaoRelease = '" & Replace(strCrypt, "'", "''") & "'"
            glbSQL = glbSQL & ", crcVersaoRelease = '" & Replace(strCRC, "'", "''") & "'"
            ' The UPDATE has no WHERE clause, so every VERSAOBANCO row receives the encrypted
            ' release and CRC; single quotes are doubled with Replace because this statement uses
            ' apostrophe-delimited literals.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If
        End If
    End Sub


End Module
