' Creates, when they are missing, the tables that hold integration settings, file layouts, posting
' locations and pending movements, then runs the ordered upgrade sequence that ends by recording
' version 5080200. Each table routine asks AuditaBaseDados whether its table exists and builds its
' DDL in the shared glbSQL string. It runs that DDL through supCreateRecordset and, on failure,
' writes the statement and error to locFile and sets glbRelatorioCancelado. AtualizaVersao5080200
' drives everything: it first runs the conversion check on MotivoAfastamentoConversao and fills
' the critique file, stops on duplicate keys, then calls the schema steps in a fixed order before
' updating the version.
Imports SULibrary
Imports VBLibrary

Partial Friend Module AbsenceIntervalMigration

    ' Função.....: CriaTabelaFormatacao
    ' Objetivo...: Esta função é responsável por criar a tabela de Formatação de Arquivo.
    ' Retorno....: N.A.
    ' Data.......: 03/06/2004
    Private Sub CriaTabelaFormatacao()
        ' Passed as the second argument of supCreateRecordset only for the key statement; the
        ' CREATE TABLE call omits it.
        Const TIPO_CHAVE_NORMAL As Short = 512

        ' The whole block runs only when AuditaBaseDados reports the table absent, so rerunning
        ' the upgrade leaves an existing table and its key untouched.
        If AuditaBaseDados("GP", "ICFORMATACAO") = False Then
            glbSQL = "CREATE TABLE ICFORMATACAO ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsFormatacao VARCHAR(30) NOT NULL,"
            glbSQL = glbSQL & "nrTamanhoRegistro FLOAT NOT NULL,"
            glbSQL = glbSQL & "dsArquivo VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "nrRegistrosHeader SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrRegistrosDetalhe SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrRegistrosTrailer SMALLINT NOT NULL"
            glbSQL = glbSQL & ")"

            ' A failed statement is logged to locFile with Err.Number and its text, and it flags
            ' glbRelatorioCancelado. Execution continues, so the key statement below still runs.
            If supCreateRecordset(glbSQL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Cria Chave Primária.
            '-----------------------
            glbSQL = "ALTER TABLE  ICFormatacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICFormatacao PRIMARY KEY CLUSTERED "
            ' Composite key: two formats may share cdFormatacao as long as cdTipoIntegracao
            ' differs, e.g. (1,1) and (1,2) coexist but a second (1,1) is rejected.
            glbSQL = glbSQL & "(cdFormatacao, cdTipoIntegracao)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If supCreateRecordset(glbSQL, TIPO_CHAVE_NORMAL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ' Função.....: CriaTabelaFormatacaoArquivo
    ' Objetivo...: Esta função é responsável por criar a tabela de Formatação de Arquivo.
    ' Retorno....: N.A.
    ' Data.......: 09/06/2004
    Private Sub CriaTabelaFormatacaoArquivo()
        Const TIPO_CHAVE_NORMAL As Short = 512

        If AuditaBaseDados("GP", "ICFORMATACAOARQUIVO") = False Then
            glbSQL = "CREATE TABLE ICFORMATACAOARQUIVO ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTipoRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrSequenciaTipoRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrSequencia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCampo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsCampo VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "dsMascaraCampo VARCHAR(30) NOT NULL,"
            glbSQL = glbSQL & "nrTamanhoCampo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrLinha SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrColuna SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrDecimaisCampo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "tpCampo VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "nrRepeticoes SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrCampoAcumulador SMALLINT NOT NULL,"
            ' vlConteudo is the only FLOAT column and, like every column here, NOT NULL, so
            ' inserts must supply all sixteen values.
            glbSQL = glbSQL & "vlConteudo FLOAT NOT NULL"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Cria Chave Primária.
            '-----------------------
            glbSQL = "ALTER TABLE  ICFormatacaoArquivo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICFormatacaoArquivo PRIMARY KEY CLUSTERED "
            ' Five-column key: rows of one format and integration type are told apart by record
            ' type, the sequence within that type and the field sequence, so (1,1,2,1,3) and
            ' (1,1,2,1,4) are distinct rows.
            glbSQL = glbSQL & "(cdFormatacao, cdTipoIntegracao, cdTipoRegistro, nrSequenciaTipoRegistro, nrSequencia)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If supCreateRecordset(glbSQL, TIPO_CHAVE_NORMAL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ' Função.....: CriaTabelaLotacao
    ' Objetivo...: Esta função é responsável por criar a tabela de Entidade Lotação.
    ' Retorno....: N.A.
    ' Data.......: 14/06/2004
    Private Sub CriaTabelaLotacao()
        Const TIPO_CHAVE_NORMAL As Short = 512

        If AuditaBaseDados("GP", "ICLOTACAO") = False Then
            glbSQL = "CREATE TABLE ICLOTACAO ("
            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNivelEstruturaLancamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdLotacao VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "cdCodigoContabil VARCHAR(50) NOT NULL"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Cria Chave Primária.
            '-----------------------
            glbSQL = "ALTER TABLE  ICLotacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICLotacao PRIMARY KEY CLUSTERED "
            ' cdLotacao is text, so the key compares strings: '01' and '1' under the same
            ' integration type and level are separate rows.
            glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdLotacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If supCreateRecordset(glbSQL, TIPO_CHAVE_NORMAL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ' Função.....: CriaTabelaMovimento
    ' Objetivo...: Esta função é responsável por criar a tabela de Movimento a processar.
    ' Retorno....: N.A.
    ' Data.......: 17/07/2004
    Private Sub CriaTabelaMovimento()

        ' Unlike the other routines, no primary key is added after creation, so this table accepts
        ' repeated rows.
        If AuditaBaseDados("GP", "ICMOVIMENTO") = False Then
            glbSQL = "CREATE TABLE ICMOVIMENTO ("
            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdLotacao VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "nmLotacao VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerbaRetencao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsVerba VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "nrNivelTotalizacao INTEGER NOT NULL,"
            glbSQL = glbSQL & "cdTipoDespesa VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "dsTipoDespesa VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "dtLancamento DATETIME NOT NULL,"
            glbSQL = glbSQL & "idLancamento VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "tpNatureza VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inRetificacao VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "vlLotacao FLOAT NOT NULL,"
            glbSQL = glbSQL & "dsVariavel VARCHAR(200) NOT NULL,"
            glbSQL = glbSQL & "dsConta VARCHAR(200) NOT NULL,"
            glbSQL = glbSQL & "dsContaContabil VARCHAR(200) NOT NULL,"
            ' From here on the columns allow NULL, so an insert may omit inDeduzirRetificacao
            ' through cdContabilProjeto; every earlier column must be supplied.
            glbSQL = glbSQL & "inDeduzirRetificacao SMALLINT NULL,"
            glbSQL = glbSQL & "cdEvento SMALLINT NULL,"

            glbSQL = glbSQL & "dsEvento VARCHAR (50) NULL, "

            glbSQL = glbSQL & "cdProjeto SMALLINT NULL,"
            ' The last column has no trailing comma, so the closing parenthesis completes the DDL;
            ' adding a column after it means adding the comma here.
            glbSQL = glbSQL & "cdContabilProjeto FLOAT NULL "

            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ' Função.....: CriaTabelaTipoIntegracao
    ' Objetivo...: Esta função é responsável por criar a tabela de Enumeração de Tipos de Integração
    ' Retorno....: N.A.
    ' Data.......: 14/06/2004
    Private Sub CriaTabelaTipoIntegracao()
        Const TIPO_CHAVE_NORMAL As Short = 512

        If AuditaBaseDados("GP", "ICTIPO") = False Then
            glbSQL = "CREATE TABLE ICTIPO ("
            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTipoIntegracao VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "cdOrganogramaContabil SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNivelEstruturaTipoDespesa SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inGeraRateio SMALLINT NOT NULL,"
            glbSQL = glbSQL & "vlMaximoRateio FLOAT NOT NULL,"
            glbSQL = glbSQL & "inIntegracaoPadrao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrNivelIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrNivelTotalizacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrNivelCCusto  SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCodigoNivelObrPatronal VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "dsCaminhoExe VARCHAR(200) NOT NULL"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Cria Chave Primária.
            '-----------------------
            glbSQL = "ALTER TABLE  ICTipo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICTipo PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdTipoIntegracao)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If supCreateRecordset(glbSQL, TIPO_CHAVE_NORMAL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Seed rows are inserted only inside the creation branch, so they are written once,
            ' when the table is new, and a rerun cannot collide with the cdTipoIntegracao key.
            glbSQL = "INSERT INTO ICTIPO (cdTipoIntegracao, dsTipoIntegracao, cdOrganogramaContabil, cdNivelEstruturaTipoDespesa, inGeraRateio,vlMaximoRateio,inIntegracaoPadrao,nrNivelIntegracao, nrNivelTotalizacao,  nrNivelCCusto, cdCodigoNivelObrPatronal, dsCaminhoExe) "
            ' Type 1 is the only seed with inIntegracaoPadrao set to -1 (the VB True value). Its
            ' dsCaminhoExe is a single space because that column is NOT NULL.
            glbSQL = glbSQL & " VALUES(1,'Integração CPcetil',0,1,0,0,-1,0,0,0,2,' ')"
            If supCreateRecordset(glbSQL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICTIPO (cdTipoIntegracao, dsTipoIntegracao, cdOrganogramaContabil, cdNivelEstruturaTipoDespesa, inGeraRateio,vlMaximoRateio,inIntegracaoPadrao,nrNivelIntegracao, nrNivelTotalizacao,  nrNivelCCusto, cdCodigoNivelObrPatronal, dsCaminhoExe) "
            ' cdCodigoNivelObrPatronal is VARCHAR, so this row stores a blank space where type 1
            ' stores the text '2'.
            glbSQL = glbSQL & " VALUES(2,'Integração BENNER',0,0,0,0,0,0,0,0,' ','GPES0047.EXE')"

            If supCreateRecordset(glbSQL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub


    ' Função.....: CriaTabelaVerbasIntegracao
    ' Objetivo...: Esta função é responsável por criar a tabela de Relacionamento Eventos x Verbas
    '              da integração com o contábil.
    ' Retorno....: N.A.
    ' Data.......: 03/06/2004
    Private Sub CriaTabelaVerbasIntegracao()
        Const TIPO_CHAVE_NORMAL As Short = 512

        If AuditaBaseDados("GP", "ICEVENTOVERBA") = False Then
            glbSQL = "CREATE TABLE ICEVENTOVERBA ("
            glbSQL = glbSQL & "cdEvento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerbaRetencao SMALLINT NOT NULL"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Cria Chave Primária.
            '-----------------------
            glbSQL = "ALTER TABLE  ICEventoVerba WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICEventoVerba PRIMARY KEY CLUSTERED "
            ' The key is cdEvento alone, so each event maps to at most one cdVerba/cdVerbaRetencao
            ' pair; a second row for the same event fails on insert.
            glbSQL = glbSQL & "(cdEvento)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If supCreateRecordset(glbSQL, TIPO_CHAVE_NORMAL) = False Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ' Função.....: AtualizaVersao5080200
    ' Objetivo...: Esta função é responsável por atualizar a versão para 5.08.02.00
    ' Retorno....: N.A.
    ' Data.......: 03/06/2004
    Public Sub AtualizaVersao5080200()

        ' Read before the error handler is set, so a failure in this call is not caught by
        ' TRATA_ERROS.
        glbDtRef = LeDataReferencia()

        ' Declaração de variavel de TrapError
        On Error GoTo TRATA_ERROS

        Dim NecessitaConversaoAfa As Boolean

        NecessitaConversaoAfa = False
        ' One free file number is taken once and reused for every open and close of the critique
        ' file below.
        LocFileCriticas = CShort(VB6FileMethods.FreeFile6(0))

        ' Conversion is needed both when this query fails and when it returns no row with
        ' inConversao = -1. The snapshot is closed only in the success branch, where it was
        ' opened.
        If supCreateRecordset("Select * from MotivoAfastamentoConversao Where inConversao = -1", 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) <> True Then
            NecessitaConversaoAfa = True
        Else
            If glbSnapShot.EOF Then
                NecessitaConversaoAfa = True
            End If
            glbSnapShot.Close()
        End If

        If NecessitaConversaoAfa Then
            ' Opening for Output and closing at once empties the critique file, so the later
            ' Append starts clean on a converting run; when no conversion is needed, earlier
            ' content is kept.
            VB6FileMethods.FileOpen6(LocFileCriticas, RetornaDiretorioGPG() & "\versaoafastamento.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            VB6FileMethods.FileClose6(LocFileCriticas)

            ' The conversion form is shown and disposed; if glbRelatorioCancelado is True
            ' afterwards, the upgrade stops before any schema change.
            Using f As New frmCoverteHistoricoAfastamento()
                f.Show(1, Nothing)
            End Using

            If glbRelatorioCancelado Then
                Exit Sub
            End If
        End If

        ' Reset here and checked right after CriaTabelaMotivoAfastamentoAnterior_1, so only a True
        ' set during that call aborts the upgrade.
        locExisteChaveDuplicada = False

        ' Append mode keeps whatever the file already holds; the file stays open only around
        ' CriaTabelaMotivoAfastamentoAnterior_1.
        VB6FileMethods.FileOpen6(LocFileCriticas, RetornaDiretorioGPG() & "\versaoafastamento.txt", OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)

        CriaTabelaMotivoAfastamentoAnterior_1()

        VB6FileMethods.FileClose6(LocFileCriticas)

        ' On duplicates the file is shown, glbRelatorioCancelado is set and the sub returns, so
        ' none of the later steps or the version update run.
        If locExisteChaveDuplicada = True Then
            supSMsgBox("Ocorreram erros no processo de atualização dos Afastamentos, Verifique o Arquivo " & RetornaDiretorioGPG() & "\versaoafastamento.txt!", 48)
            supVisualizacaoRelatorio(True, RetornaDiretorioGPG() & "\versaoafastamento.txt")
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' Inclusao do campo ordemverba na tabela campobasedados
        IncluiCampoTabelaCampoBaseDados_5080200()

        ' The steps below run in this order with no check between them. The table routines in this
        ' module set glbRelatorioCancelado on failure, but a failed step does not stop the next
        ' one.
        AtualizaTabelasProjetoFinep()

        CriaTabelaTipoIntegracao()
        CriaTabelaEstruturaLancamento()
        CriaTabelaCodigoContabilNivel()
        CriaTabelaEventoContabil()
        CriaTabelaVerbasIntegracao()
        CriaTabelaContasRateioGPS()
        CriaTabelaFormatacao()
        CriaTabelaFormatacaoArquivo()
        CriaTabelaCampoBaseDados()
        CriaTabelaEstruturaLotacao()
        CriaTabelaEstruturaLotacaoNiveis()
        CriaTabelaLotacao()
        CriaTabelaMovimento()
        CriaTabEntidadeExternaDescPagto()
        IncluiCampoTabelaConsultaTabela()
        AtualizaTabelaTipoMediaIncidencia_5080200()
        AtualizaTabelaAusencia()
        AtualizaTabelaFaixaTempoAfast()
        AtualizaTabelaFaixaTempoGrupoItem()
        AtualizaTabelaLogTabela()
        AtualizaTabelaParametrizacaoEntidade()
        ' Criar tabelas AVD
        CriaTabelasConcursoPublico()
        AtualizaAVD5080200()

        ' Criar tabelas CNAB
        CriatabelaCNAB()

        ' Tabela de espécie de benefício 
        CriaTabelaEspecieBeneficio()

        'Atualiza historico de afastamento (Origem/Tipo)
        AualizaHistoricoAfastamento()
        'Cria tabela de historico de quadro de vagas
        CriaTabelaHistoricoQuadroVagasVacancia()

        ' Atualiza campos quadrovagas para gerar vacancia automaticamente
        AtualizaQuadroVagasGerarVacancia()
        ' Cria relatório de Vagas por Cargo

        criaRelatorio()

        'atualiza relacionamento de eventos x projetos FINEP
        CriaTabelaProjetoEvento()

        ' The critique warning appears only when supAtualizaVersao and AtualizaVersaoEmpresa both
        ' return True for 5080200 and the file is non-empty. FileLen finds the file because it was
        ' opened for Append above.
        If supAtualizaVersao(5080200, 5080200) Then
            If AtualizaVersaoEmpresa(5080200, 5080200) Then
                If FileLen(RetornaDiretorioGPG() & "\versaoafastamento.txt") > 0 Then
                    supSMsgBox("Ocorreram críticas no processo de atualização dos Afastamentos, Verifique o Arquivo " & RetornaDiretorioGPG() & "\versaoafastamento.txt!", 48)
                    supVisualizacaoRelatorio(True, RetornaDiretorioGPG() & "\versaoafastamento.txt")
                End If
            End If
        End If

        ' A normal run leaves here and skips the handler. Any runtime error after the On Error
        ' line jumps to TRATA_ERROS, shows the translated message and ends the sub without setting
        ' glbRelatorioCancelado.
        Exit Sub
TRATA_ERROS:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
    End Sub
End Module
