' Brings a payroll company database up to schema level 5110300 and then records that level through
' supAtualizaVersao and AtualizaVersaoEmpresa. AtualizaVersao5110300 loads the reference date into
' glbDtRef and calls each step in a fixed order. Most steps first check the current schema or rows
' and issue only the DDL or DML still missing. All steps share the globals glbSQL, glbPlataforma,
' glbSnapShot, glbParametro and the database handles, and run every statement through
' supCreateRecordset. Most failed statements are written with their error to locFile and set
' glbRelatorioCancelado rather than raising, while runtime errors reach the VI_Erro handler of the
' entry routine.
Imports SULibrary
Imports VBLibrary

Module PayrollSchemaUpgrade6

    ''' <summary>
    ''' Entry point for level 5110300. The step order matters in one place:
    ''' CriaTabelaFundoPrevFuncionarios_5110300 filters its fund query by glbDtRef, so the date has
    ''' to be loaded before that step runs. No step writes to the version tables itself; the version
    ''' is recorded only here, after all steps have run.
    ''' </summary>
    Public Sub AtualizaVersao5110300()

        ' The reference date is read before On Error is installed, so an error raised by
        ' LeDataReferencia is not caught by VI_Erro below and goes to this routine's caller
        ' instead.
        glbDtRef = LeDataReferencia()


        ' None of the step routines below installs its own handler. A runtime error inside any of
        ' them therefore jumps straight to VI_Erro, skips the remaining steps and skips the
        ' version calls. Statement failures that supCreateRecordset reports as False do not raise,
        ' and they only reach the log.
        On Error GoTo VI_Erro

        ' Runs against glbDatabase. Every later step works on the company database,
        ' glbDataBaseEmpresa.
        VI_EtiquetaPonto()

        VI_IncidenciaCalculo()

        VI_AtualizaAtoTipoMovimento_5110100()

        VI_AtualizaAtoTipoMovimento_5110200()

        VI_CriaTabelaCamposObrigatoriosPessoa_5090300()

        VI_AtualizaTabelaFuncionarioPadraoPadrao()

        ' Adds the ICEvento column cdDespesa. This step uses the AuditaBaseDados check rather than
        ' AuditaBaseDados_AuditaDB.
        AtualizaIntegracaoContabilEventos()

        ' These two steps create the FGTS and pension-fund tables. The fund step depends on
        ' glbDtRef, which was set at the top of this routine.
        CriaTabelaFGTSFuncionarios_5110300()
        CriaTabelaFundoPrevFuncionarios_5110300()


        ' Both version calls receive 5110300 as both arguments. Exit Sub is reached only when both
        ' return True. If either returns False, execution falls through into VI_Erro and the
        ' message box appears even though no runtime error occurred. This routine never reads
        ' glbRelatorioCancelado, so statements that failed and were only logged do not stop the
        ' version from being recorded.
        If supAtualizaVersao(5110300, 5110300) Then
            If AtualizaVersaoEmpresa(5110300, 5110300) Then
                Exit Sub
            End If
        End If

' Reached on a trapped runtime error or on a False result from the version calls.
' supRetornaErroTraduzido builds the message text from the current Err object.
VI_Erro:
        ' The message box is shown as Critical and has no owner window.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub


    ''' <summary>
    ''' Registers catalogue field 1051 in CampoBaseDados and links it to report type 2 in
    ''' TipoRelatorioXCampo, but only when code 1051 is not yet present. Unlike the other steps, it
    ''' reads and writes through glbDatabase and glbDataBaseODBC, not the company database. The
    ''' existence check leaves its result in glbSnapShot, and the snapshot is closed at the end of
    ''' the routine.
    ''' </summary>
    Private Sub VI_EtiquetaPonto()

        glbSQL = "SELECT * FROM CampoBaseDados"
        glbSQL = glbSQL & " WHERE cdCampo = 1051"

        ' A failed check is logged and sets glbRelatorioCancelado, but the routine continues and
        ' still reads glbSnapShot.RecordCount below.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbsReadOnly, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' A RecordCount of 0 means no row has cdCampo 1051. The row inserted below describes
        ' column DsCargo of table HISTORICOSALARIAL in base 'GP' as type 'A', 30 long, with 0
        ' decimals, no foreign key, blank argument and SQL fields, idRepeticao 'N', and variable
        ' type and field both 0.
        If glbSnapShot.RecordCount = 0 Then

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1051, 'Descrição do Cargo HS','GP','HISTORICOSALARIAL','DsCargo', 'A', 30, 0, 0, ' ', ' ', 'N', 0, 0)"

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            ' The link row refers to cdCampo 1051, so it is inserted after the catalogue row. Both
            ' inserts sit inside the same absence check, so a rerun of this routine does not add a
            ' second link.
            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1051)"

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Closes the check snapshot whether or not the inserts ran.
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Adds the SMALLINT column inAvosProporcional13 to IncidenciaCalculo when
    ''' AuditaBaseDados_AuditaDB reports it absent. It then sets the column to 0 on every existing
    ''' row so that the new column holds no nulls. Both statements go to the company database.
    ''' </summary>
    Private Sub VI_IncidenciaCalculo()
        If Not AuditaBaseDados_AuditaDB("GP", "IncidenciaCalculo", "inAvosProporcional13", "", 0) Then

            glbSQL = " ALTER TABLE IncidenciaCalculo ADD COLUMN inAvosProporcional13 SMALLINT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                ' On Access, the DAO TableDefs collection is refreshed after a successful ALTER so
                ' that later lookups through glbDataBaseEmpresa see the new column. Other
                ' platforms skip this. The same refresh follows each successful DDL statement in
                ' this module.
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' There is no exit after a logged ALTER failure, so the UPDATE is still attempted.
            ' Because it has no WHERE clause, it sets 0 on all rows, which is correct only because
            ' the column was just added in this pass.
            glbSQL = " UPDATE IncidenciaCalculo SET inAvosProporcional13 = 0 "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Makes sure AtoTipoMovimento holds movement code 21 with description 'Quadro de Vagas'. When
    ''' the code is missing, it inserts the row with inTabelaMovimento 2. When the code exists, it
    ''' rewrites only the description. The routine is declared as a Function but assigns no return
    ''' value, and the entry routine calls it as a statement.
    ''' </summary>
    Private Function VI_AtualizaAtoTipoMovimento_5110100()

        glbSQL = "Select * from AtoTipoMovimento where CdTipoMovimentoAto = 21"

        ' The check result is read from snpWork, which is passed as the last argument, rather than
        ' from glbSnapShot. If the query cannot be opened, the step ends without writing to the
        ' log.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsReadOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If

        ' A RecordCount of 0 means movement code 21 does not exist yet.
        If snpWork.RecordCount = 0 Then

            'SCRIPT PARA INCLUSÃO DO NOVO MOVIMENTO
            glbSQL = "INSERT INTO AtoTipoMovimento (CdTipoMovimentoAto,DsTipoMovimentoAto, inTabelaMovimento)"
            ' The closing parenthesis of the column list already separates it from Values, so the
            ' two fragments can be joined without a space.
            glbSQL = glbSQL & "Values (21,'Quadro de Vagas',2)"

            ' A failed insert is logged and leaves the routine at once, before snpWork is closed.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If

        Else

            ' Only the description is corrected. An existing row keeps whatever inTabelaMovimento
            ' value it already has.
            glbSQL = "UPDATE AtoTipoMovimento SET DsTipoMovimentoAto = 'Quadro de Vagas'"
            glbSQL = glbSQL & " Where CdTipoMovimentoAto = 21"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If

        End If

        ' Closes the check recordset after either branch has succeeded.
        snpWork.Close()

    End Function

    ''' <summary>
    ''' Inserts movement code 66 ('Órgao/Lotação', inTabelaMovimento 4) only when no row with that
    ''' code exists. Unlike code 21, an existing row is left unchanged. No recordset is passed, so
    ''' the check result is read from glbSnapShot. If the check query cannot be opened, the step is
    ''' skipped without writing to the log.
    ''' </summary>
    Private Sub VI_AtualizaAtoTipoMovimento_5110200()
        glbSQL = " SELECT * from AtoTipoMovimento  "
        glbSQL = glbSQL & " WHERE CdTipoMovimentoAto = 66 "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsReadOnly, glbPlataforma) Then

            ' EOF right after the query opens means the query returned no row for code 66.
            If glbSnapShot.EOF = True Then

                glbSQL = "INSERT INTO AtoTipoMovimento (CdTipoMovimentoAto,DsTipoMovimentoAto, inTabelaMovimento)"
                glbSQL = glbSQL & "Values (66,'Órgao/Lotação',4)"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds INSTALACAOCAMPOSOBRIGATORIOSPESSOA whenever it lacks the column
    ''' inCampoObrigatorioRegistroContrato, then seeds it with the default field list for each tab.
    ''' Separately, it creates the one-row settings table INSTALACAOCAMPOSCADASTROPESSOA if that
    ''' table is absent. The two blocks are independent, so the second runs whether or not the first
    ''' one did.
    ''' </summary>
    Private Sub VI_CriaTabelaCamposObrigatoriosPessoa_5090300()
        If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOCAMPOSOBRIGATORIOSPESSOA", "inCampoObrigatorioRegistroContrato", " ", 0) Then

            ' The table is dropped rather than altered, so any rows in an older layout are lost
            ' and replaced by the defaults seeded below. The DROP result is not checked, which
            ' lets the step go on when the table does not exist yet.
            glbSQL = "DROP TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma)

            ' SQL Server gets INT, SMALLINT and VARCHAR, with NOT NULL on the two key columns.
            ' Every other platform gets the Access type names LONG, INTEGER and TEXT. Each of the
            ' three in* flag columns is one character wide.
            Select Case glbPlataforma
                Case TP_SQLSERVER
                    glbSQL = "CREATE TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA ("
                    glbSQL = glbSQL & "cdGuia int NOT NULL,"
                    glbSQL = glbSQL & "dsCampo VARCHAR (50),"
                    glbSQL = glbSQL & "nmTabela VARCHAR (30),"
                    glbSQL = glbSQL & "nmCampoTabela VARCHAR (50),"
                    glbSQL = glbSQL & "cdCampoID SMALLINT NOT NULL ,"
                    glbSQL = glbSQL & "inCampoObrigatorio VARCHAR (1),"
                    glbSQL = glbSQL & "inCampoObrigatorioRegistroContrato VARCHAR (1),"
                    glbSQL = glbSQL & "inCampoObrigatorioDependenteVerba VARCHAR (1)"
                    glbSQL = glbSQL & ")"
                Case Else
                    glbSQL = "CREATE TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA ("
                    glbSQL = glbSQL & "cdGuia LONG,"
                    glbSQL = glbSQL & "dsCampo TEXT (50),"
                    glbSQL = glbSQL & "nmTabela TEXT (30),"
                    glbSQL = glbSQL & "nmCampoTabela TEXT (50),"
                    glbSQL = glbSQL & "cdCampoID INTEGER,"
                    glbSQL = glbSQL & "inCampoObrigatorio TEXT (1),"
                    glbSQL = glbSQL & "inCampoObrigatorioRegistroContrato TEXT (1),"
                    glbSQL = glbSQL & "inCampoObrigatorioDependenteVerba TEXT (1)"
                    glbSQL = glbSQL & ")"
            End Select

            ' The table has to exist before the key statement below can run. On Access, the
            ' refresh after a successful CREATE brings the new table into TableDefs.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The primary key is (cdGuia, cdCampoID). Access uses CREATE INDEX ... WITH PRIMARY,
            ' SQL Server uses a named clustered constraint, and other platforms use a plain ADD
            ' PRIMARY KEY. Because of this key, two rows with the same field ID on the same tab
            ' are not allowed.
            Select Case glbPlataforma

                Case TP_ACCESS
                    'CHAVE PRIMARIA
                    glbSQL = "CREATE INDEX PrimaryKey ON INSTALACAOCAMPOSOBRIGATORIOSPESSOA"
                    glbSQL = glbSQL & "(cdGuia, cdCampoID) WITH PRIMARY"

                Case TP_SQLSERVER

                    glbSQL = "ALTER TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_INSTALACAOCAMPOSOBRIGATORIOSPESSOA PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdGuia, cdCampoID)"
                    glbSQL = glbSQL & " ON [PRIMARY]"

                Case Else
                    glbSQL = "ALTER TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA ADD PRIMARY KEY (cdGuia, cdCampoID)"

            End Select

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If


            'INCLUSÃO DOS CAMPOS OBRIGATÓRIOS
            'GRIAVAÇÃO DO PARAMETROS 1 - GUIA PRINCIPAL DE PESSOA
            Call VI_GravaParametrosCadastroPessoa_5090300(1, 1, "Nome Reduzido", "nmFuncionario", "PESSOA")
            ' Each tab (cdGuia) numbers its fields in its own block: tab 1 uses 1–8, tab 2 uses
            ' 100–120, tab 3 uses 200–210, tab 4 uses 300–310, tab 5 uses 400–401 and tab 6 uses
            ' 500–506. That gives 60 rows in total, each with all three obligation flags set to
            ' 'N'. The largest ID, 506, still fits the Short parameter and the SMALLINT or INTEGER
            ' column.
            Call VI_GravaParametrosCadastroPessoa_5090300(1, 2, "Data de Óbito", "dtObito", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(1, 3, "Apelido", "dsApelido", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(1, 4, "Cidade", "CdCidadeNascimento", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(1, 5, "Pai", "NmPai", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(1, 6, "Mãe", "NmMae", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(1, 7, "Estado Civil", "CdEstadoCivil", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(1, 8, "Regime de Casamento", "cdRegimeCasamento", "PESSOA")

            'GRIAVAÇÃO DO PARAMETROS 2 - DOCUMENTAÇÃO DE PESSOA
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 100, "CPF", "NrCpf", "PESSOA")
            ' Tab 2 lists the document fields. All of them point to columns of PESSOA, which is
            ' passed as the last argument and stored in nmTabela.
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 101, "Contribuição Individual INSS", "NrCI", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 102, "CTPS Nro/Série/UF", "NrCarteiraProf", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 103, "CTPS Data Expedição", "DtExpedicaoCartProf", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 104, "PIS/PASEP", "NrPis", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 105, "Data de Cadastramento PIS/PASEP", "DtCadastroPisPasep", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 106, "Número RG", "NrIdentidade", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 107, "Data Expedição RG", "DtExpedicaoIdentidade", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 108, "Orgão/UF RG", "NmOrgaoIdentidade", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 109, "Número Título de Eleitor", "NrTituloEleitoral", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 110, "Zona/Seção Título de Eleitor", "NrZonaEleitoral", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 111, "Cidade/UF Título de Eleitor", "cdCidadeEleitoral", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 112, "Data Emissão Título de Eleitor", "dtEmissaoEleitoral", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 113, "NR/Série Carteira de Reservista", "NrCarteiraReservista", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 114, "Categoria de Reservista", "CategoriaReservista", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 115, "Cidade/UF Reservista", "cdCidadeCartReservista", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 116, "Data Emissão Carteira de Reservista", "dtEmissaoCartreservista", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 117, "Número Carteira Habilitação", "NrCarteiraHabilitacao", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 118, "Categoria Carteira de Habilitação", "dsCategoriaHabilitacao", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 119, "Data Validade Carteira de Habilitação", "DtValidadeHabilitacao", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(2, 120, "Data Emissão Carteira de Habilitação", "dtEmissaoCartHabilitacao", "PESSOA")

            'GRIAVAÇÃO DO PARAMETROS 3 - DADOS PESSOAIS
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 200, "Tipo Sanguíneo", "TipoSanguineo", "PESSOA")
            ' Tab 3 runs from ID 200 to 210. The IDs only need to be unique within this tab for
            ' the key.
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 201, "Fator Rh", "FatorRh", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 202, "Raça/Cor", "cdRacaCor", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 203, "Deficiente", "cdDeficiente", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 204, "Tipo de Deficiência", "cdTipoDeficiencia", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 205, "Tipo Certidão", "InCertidao", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 206, "Nome do Cartório", "nmCartorio", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 207, "Nro do Registro", "nrRegistro", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 208, "Nro do Livro", "nrLivro", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 209, "Nro da Folha", "nrFolha", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(3, 210, "Data Entrada Certidão", "dtRegistro", "PESSOA")

            'GRIAVAÇÃO DO PARAMETROS 4 -  CONTATOS E ENDEREÇO
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 300, "Cidade", "CdMunicipio", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 301, "Logradouro", "CdLogradouro", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 302, "Complemento", "DsComplLogradouro", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 303, "Número", "NrEndereco", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 304, "DDD", "NrDDD", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 305, "Telefone Residencial", "NrFone", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 306, "Telefone Celular", "nrCelular", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 307, "Telefone Recado", "nrTelefoneRecado", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 308, "E-mail Comercial", "Email", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 309, "E-mail Pessoal", "EmailPessoal", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(4, 310, "Logon Intranet", "dsLogonIntranet", "PESSOA")

            'GRIAVAÇÃO DO PARAMETROS 5 -  EDUCAÇÃO E EXPERIENCIA
            Call VI_GravaParametrosCadastroPessoa_5090300(5, 400, "Grau Instrução", "cdOcorrencia", "EVENTOFUNCIONAL")
            ' Tab 5 is the only tab whose fields point to EVENTOFUNCIONAL instead of PESSOA.
            Call VI_GravaParametrosCadastroPessoa_5090300(5, 401, "Data", "dtEventoOcorrencia", "EVENTOFUNCIONAL")

            'GRIAVAÇÃO DO PARAMETROS 6 -  ESTRANGEIRO
            Call VI_GravaParametrosCadastroPessoa_5090300(6, 500, "Ano Chegada", "DtAnoChegada", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(6, 501, "Tipo Visto", "TpVistoEstrangeiro", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(6, 502, "Nro Carteira Identidade", "NrIdentidadeEstrangeiro", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(6, 503, "Validade", "DtValidadeIdentEstrang", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(6, 504, "Nro CTPS/Série", "NrCartProfEstrangeiro", "PESSOA")
            ' IDs 503 and 505 share the description 'Validade'. They remain separate rows because
            ' the key uses the ID, and their nmCampoTabela values differ (DtValidadeIdentEstrang
            ' and DtValidadeCartProfEstrang).
            Call VI_GravaParametrosCadastroPessoa_5090300(6, 505, "Validade", "DtValidadeCartProfEstrang", "PESSOA")
            Call VI_GravaParametrosCadastroPessoa_5090300(6, 506, "Data Expedição", "DtExpedCartProfEstrang", "PESSOA")

        End If

        ' The table is checked by name only, with blank column arguments. When it is missing, it
        ' is created and immediately gets a single row with inPermiteInformacoesParciaisPessoa =
        ' 0. Creation and insert happen in the same pass, so a later run that finds the table does
        ' not add another row.
        If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOCAMPOSCADASTROPESSOA", " ", " ", 0) Then
            Select Case glbPlataforma
                Case TP_SQLSERVER
                    glbSQL = "CREATE TABLE INSTALACAOCAMPOSCADASTROPESSOA ("
                    ' SQL Server declares the flag as INT NOT NULL. Other platforms use LONG with
                    ' no NOT NULL.
                    glbSQL = glbSQL & "inPermiteInformacoesParciaisPessoa int NOT NULL"
                    glbSQL = glbSQL & ")"
                Case Else
                    glbSQL = "CREATE TABLE INSTALACAOCAMPOSCADASTROPESSOA ("
                    glbSQL = glbSQL & "inPermiteInformacoesParciaisPessoa LONG"
                    glbSQL = glbSQL & ")"
            End Select

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' This is the only row of the settings table, and it starts with 0 in the flag.
            glbSQL = "INSERT INTO INSTALACAOCAMPOSCADASTROPESSOA (inPermiteInformacoesParciaisPessoa)"
            glbSQL = glbSQL & " VALUES (0)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Inserts one default row into InstalacaoCamposObrigatoriosPessoa. The argument order differs
    ''' from the column order: parNomeTabela, the last argument, fills nmTabela, and
    ''' parNomeCampoTabela fills nmCampoTabela. For example, (1, 1, "Nome Reduzido",
    ''' "nmFuncionario", "PESSOA") yields VALUES (1,"Nome
    ''' Reduzido","PESSOA","nmFuncionario",1,'N','N','N').
    ''' </summary>
    Private Sub VI_GravaParametrosCadastroPessoa_5090300(parGuia As Object, parID As Short, parDescricaoCampo As Object, parNomeCampoTabela As Object, parNomeTabela As String)
        glbSQL = "INSERT INTO InstalacaoCamposObrigatoriosPessoa ("
        glbSQL = glbSQL & "cdGuia,"
        glbSQL = glbSQL & "dsCampo,"
        glbSQL = glbSQL & "nmTabela,"
        glbSQL = glbSQL & "nmCampoTabela,"
        glbSQL = glbSQL & "cdCampoID,"
        glbSQL = glbSQL & "inCampoObrigatorio,"
        glbSQL = glbSQL & "inCampoObrigatorioRegistroContrato,"
        glbSQL = glbSQL & "inCampoObrigatorioDependenteVerba"
        glbSQL = glbSQL & ") VALUES ("

        ' parGuia is concatenated without quotes, so it has to carry a numeric value for the
        ' statement to parse.
        glbSQL = glbSQL & parGuia
        ' Each text value passes through supDuplicaAspas and is then placed between double quotes.
        ' The three flags are written as single-quoted 'N' literals.
        glbSQL = glbSQL & ",""" & supDuplicaAspas(parDescricaoCampo) & """"
        glbSQL = glbSQL & ",""" & supDuplicaAspas(parNomeTabela) & """"
        glbSQL = glbSQL & ",""" & supDuplicaAspas(parNomeCampoTabela) & """"
        ' parID goes in as a bare number after the three text values, filling cdCampoID.
        glbSQL = glbSQL & "," & parID
        glbSQL = glbSQL & ",'" & "N" & "'"
        glbSQL = glbSQL & ",'" & "N" & "'"
        glbSQL = glbSQL & ",'" & "N" & "'"
        glbSQL = glbSQL & ")"

        ' The result is not checked. A rejected insert, such as a second row with the same
        ' (cdGuia, cdCampoID), is neither written to locFile nor sets glbRelatorioCancelado.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma)

    End Sub


    'ICEVENTO - ACRESCENTADO COMPO cdDespesa
    Private Sub AtualizaIntegracaoContabilEventos()

        ' Adds the INTEGER column cdDespesa to ICEvento when AuditaBaseDados reports it missing,
        ' then sets it to 0 on every row. Both branches of the Select build the same text, so the
        ' platform does not change the DDL here.
        If Not AuditaBaseDados("GP", "ICEvento", "cdDespesa", "", 0) Then

            Select Case glbPlataforma
                Case TP_SQLSERVER

                    glbSQL = " ALTER TABLE ICEvento ADD COLUMN cdDespesa INTEGER"
                Case Else
                    glbSQL = " ALTER TABLE ICEvento ADD COLUMN cdDespesa INTEGER"
            End Select

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                ' On Access, the refresh makes the new column visible in TableDefs before the
                ' UPDATE runs.
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' This runs only in the same pass that added the column, so later runs never overwrite
            ' values already stored in cdDespesa.
            glbSQL = "Update ICEvento SET cdDespesa = 0"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If



        End If
    End Sub

    ''' <summary>
    ''' Adds the SMALLINT column inGeraNrFichaRegistro to FuncionarioPadrao when
    ''' AuditaBaseDados_AuditaDB reports it absent, then sets 0 where the column is null. The ALTER
    ''' omits the COLUMN keyword that the other ALTER statements in this module use.
    ''' </summary>
    Public Sub VI_AtualizaTabelaFuncionarioPadraoPadrao()

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "inGeraNrFichaRegistro", " ", 0) Then

            glbSQL = "ALTER TABLE FuncionarioPadrao ADD inGeraNrFichaRegistro SMALLINT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' On Access, TableDefs is refreshed a second time here. This refresh runs even when
            ' the ALTER above was logged as failed.
            If glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If


            ' The column has just been added, so every existing row matches the IS NULL filter and
            ' receives 0.
            glbSQL = "UPDATE FuncionarioPadrao set inGeraNrFichaRegistro = 0 WHERE inGeraNrFichaRegistro is Null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates FGTSFuncionarios and FGTSRateio, each only if AuditaBaseDados reports the table
    ''' absent, and gives each a five-column primary key. The CREATE TABLE text is the same on every
    ''' platform; only the key statement varies. The two tables are handled independently, so an
    ''' existing FGTSFuncionarios does not prevent FGTSRateio from being created.
    ''' </summary>
    Public Sub CriaTabelaFGTSFuncionarios_5110300()

        If Not AuditaBaseDados("GP", "FGTSFuncionarios", " ", " ", 0) Then

            ' Only the five key columns are NOT NULL. cdMatricula and nrPis are stored as FLOAT,
            ' tpFGTS is one character, and the remaining vl..., vlBase... and pc... columns,
            ' including their '8' and 'Indeniz' variants, are nullable FLOAT.
            glbSQL = "CREATE TABLE FGTSFuncionarios ("
            glbSQL = glbSQL & "cdFilial SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdMatricula FLOAT NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "inCompetencia13 SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "tpFGTS CHAR(1),"
            glbSQL = glbSQL & "nrPis FLOAT,"
            glbSQL = glbSQL & "vlFGTSFolha Float,"
            glbSQL = glbSQL & "vlFGTSFolha8 FLOAT,"
            glbSQL = glbSQL & "vlFGTS13Slr FLOAT NULL ,"
            glbSQL = glbSQL & "vlFGTS13Slr8 FLOAT,"
            glbSQL = glbSQL & "vlFGTSFolhaIndeniz FLOAT,"
            glbSQL = glbSQL & "vlFGTSFolha8Indeniz FLOAT,"
            glbSQL = glbSQL & "vlFGTS13SlrIndeniz FLOAT,"
            glbSQL = glbSQL & "vlFGTS13Slr8Indeniz FLOAT,"
            glbSQL = glbSQL & "pcFGTS FLOAT NULL ,"
            glbSQL = glbSQL & "pcFGTS8 FLOAT,"
            glbSQL = glbSQL & "vlBaseFGTSFolha FLOAT,"
            glbSQL = glbSQL & "vlBaseFGTS13Slr FLOAT,"
            glbSQL = glbSQL & "vlBaseFGTS13SlrIndeniz FLOAT,"
            glbSQL = glbSQL & "vlBaseFGTSFolhaIndeniz FLOAT)"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The key is (cdFilial, cdMatricula, sqContrato, tpCalculo, inCompetencia13). It
            ' allows one row per contract, calculation type and inCompetencia13 value within a
            ' branch.
            Select Case glbPlataforma


                Case TP_ACCESS
                    'CHAVE PRIMARIA
                    glbSQL = "CREATE INDEX PrimaryKey ON FGTSFuncionarios"
                    glbSQL = glbSQL & "(cdFilial,cdMatricula,sqContrato,tpCalculo,inCompetencia13) WITH PRIMARY"

                Case TP_SQLSERVER
                    glbSQL = "ALTER TABLE FGTSFuncionarios WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_FGTSFuncionarios PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdFilial,cdMatricula,sqContrato,tpCalculo,inCompetencia13)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE FGTSFuncionarios ADD PRIMARY KEY (cdFilial,cdMatricula,sqContrato,tpCalculo,inCompetencia13)"

            End Select

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If
        ' FGTSRateio uses the same contract columns as FGTSFuncionarios but puts cdVerba in place
        ' of tpCalculo in the key. This allows one vlRateio per cdVerba for each contract and
        ' inCompetencia13 value.
        If Not AuditaBaseDados("GP", "FGTSRateio", " ", " ", 0) Then

            glbSQL = "CREATE TABLE FGTSRateio ("
            glbSQL = glbSQL & "cdFilial SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdMatricula FLOAT NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "inCompetencia13 SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "vlRateio FLOAT)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The key statement is chosen per platform in the same way as for FGTSFuncionarios.
            Select Case glbPlataforma

                Case TP_ACCESS
                    'CHAVE PRIMARIA
                    glbSQL = "CREATE INDEX PrimaryKey ON FGTSRateio"
                    glbSQL = glbSQL & "(cdFilial,cdMatricula,sqContrato,cdVerba,inCompetencia13) WITH PRIMARY"

                Case TP_SQLSERVER
                    glbSQL = "ALTER TABLE FGTSRateio WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_FGTSRateio PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdFilial,cdMatricula,sqContrato,cdVerba,inCompetencia13)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE FGTSRateio ADD PRIMARY KEY (cdFilial,cdMatricula,sqContrato,cdVerba,inCompetencia13)"

            End Select

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates FundoPrevFuncionarios, adds value columns for each pension fund currently in use,
    ''' and creates FundoPrevRateio. The per-fund columns depend on data: fund codes come from
    ''' GRPMVerbas, limited to funds linked to an active contract as of glbDtRef. The column loop
    ''' runs on every call, not only when the table is new, so funds that show up later get their
    ''' columns on a rerun.
    ''' </summary>
    Public Sub CriaTabelaFundoPrevFuncionarios_5110300()

        If Not AuditaBaseDados("GP", "FundoPrevFuncionarios", " ", " ", 0) Then

            ' Unlike FGTSFuncionarios, the first key column is the text cdLotacao instead of
            ' cdFilial. The fund-specific columns are not part of this CREATE; the loop below adds
            ' them.
            glbSQL = "CREATE TABLE FundoPrevFuncionarios ("
            glbSQL = glbSQL & "cdLotacao VARCHAR(50) NOT NULL ,"
            glbSQL = glbSQL & "cdMatricula FLOAT NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "inCompetencia13 SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrPis FLOAT) "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The primary key is (cdLotacao, cdMatricula, sqContrato, tpCalculo, inCompetencia13).
            ' Its statement is chosen per platform, as elsewhere in this module.
            If glbPlataforma = TP_ACCESS Then
                'FUNDO DE PREVIDENCIA
                'CHAVE PRIMARIA
                glbSQL = "CREATE INDEX PrimaryKey ON FundoPrevFuncionarios"
                glbSQL = glbSQL & "(cdLotacao,cdMatricula,sqContrato,tpCalculo,inCompetencia13) WITH PRIMARY"
            ElseIf glbPlataforma = TP_SQLSERVER Then
                glbSQL = "ALTER TABLE FundoPrevFuncionarios WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_FundoPrevFuncionarios PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdLotacao,cdMatricula,sqContrato,tpCalculo,inCompetencia13)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE FundoPrevFuncionarios ADD PRIMARY KEY (cdLotacao,cdMatricula,sqContrato,tpCalculo,inCompetencia13)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        ' Lists each fund code once. A code from GRPMVerbas counts only when a
        ' HistoricoFundoPrevidencia row with cdFundoPrevidencia > 0 matches a Funcionario row on
        ' cdMatricula and sqContrato, and that contract's dtRescisao is null or falls on or after
        ' glbDtRef.
        glbSQL = "Select distinct cdFundo from GRPMVerbas"
        glbSQL = glbSQL & " where cdFundo in("
        glbSQL = glbSQL & " SELECT cdFundoPrevidencia FROM HistoricoFundoPrevidencia,Funcionario"
        glbSQL = glbSQL & " Where HistoricoFundoPrevidencia.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " And HistoricoFundoPrevidencia.sqContrato = FUNCIONARIO.SqContrato"
        glbSQL = glbSQL & " And cdFundoPrevidencia > 0"
        ' glbDtRef is formatted as mm/dd/yyyy between # signs, which is the Access/Jet date
        ' literal form. The query text is the same on every platform.
        glbSQL = glbSQL & " And (dtRescisao Is Null Or dtRescisao >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#))"

        ' The fund list is read from snpWork. If the query fails, the routine exits here without
        ' writing to the log, and FundoPrevRateio is not created in this pass.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsReadOnly, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' Seven columns are handled for each fund in the same way: check with AuditaBaseDados, add
        ' the column if it is missing (FLOAT on SQL Server, DOUBLE elsewhere), then set its nulls
        ' to 0. Each name is a prefix plus the fund code formatted with "00", so fund 3 gives
        ' vlBaseFolhaFundo03 and fund 12 gives vlBaseFolhaFundo12.
        While Not snpWork.EOF
            ' glbParametro is a shared global that is overwritten for each of the seven names.
            ' Every ALTER and UPDATE is therefore built right after its own assignment.
            glbParametro = "vlBaseFolhaFundo" & VB6Methods.Format6(snpWork("cdFundo").Value, "00", 0, 0)

            If Not AuditaBaseDados("GP", "FundoPrevFuncionarios", glbParametro, "", 0) Then
                If glbPlataforma = TP_SQLSERVER Then
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " FLOAT"
                Else
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " DOUBLE"
                End If

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                ElseIf glbPlataforma = TP_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The null-to-zero UPDATE sits outside the audit check. It runs for every listed fund
            ' on every pass, which also fills nulls in rows stored after an earlier run.
            glbSQL = "Update FundoPrevFuncionarios set " & glbParametro & " = 0 where " & glbParametro & " is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The same add-and-zero steps are applied to vlBase13SlrFundo plus the two-digit fund
            ' code.
            glbParametro = "vlBase13SlrFundo" & VB6Methods.Format6(snpWork("cdFundo").Value, "00", 0, 0)

            If Not AuditaBaseDados("GP", "FundoPrevFuncionarios", glbParametro, "", 0) Then
                If glbPlataforma = TP_SQLSERVER Then
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " FLOAT"
                Else
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " DOUBLE"
                End If

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                ElseIf glbPlataforma = TP_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "Update FundoPrevFuncionarios set " & glbParametro & " = 0 where " & glbParametro & " is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The same steps are applied to vlBaseFeriasFundo plus the fund code.
            glbParametro = "vlBaseFeriasFundo" & VB6Methods.Format6(snpWork("cdFundo").Value, "00", 0, 0)

            If Not AuditaBaseDados("GP", "FundoPrevFuncionarios", glbParametro, "", 0) Then
                If glbPlataforma = TP_SQLSERVER Then
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " FLOAT"
                Else
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " DOUBLE"
                End If

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                ElseIf glbPlataforma = TP_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "Update FundoPrevFuncionarios set " & glbParametro & " = 0 where " & glbParametro & " is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            ' The same steps are applied to vlEmpresaFolhaFundo plus the fund code.
            glbParametro = "vlEmpresaFolhaFundo" & VB6Methods.Format6(snpWork("cdFundo").Value, "00", 0, 0)

            If Not AuditaBaseDados("GP", "FundoPrevFuncionarios", glbParametro, "", 0) Then
                If glbPlataforma = TP_SQLSERVER Then
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " FLOAT"
                Else
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " DOUBLE"
                End If

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                ElseIf glbPlataforma = TP_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "Update FundoPrevFuncionarios set " & glbParametro & " = 0 where " & glbParametro & " is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The same steps are applied to vlEmpresaFeriasFundo plus the fund code.
            glbParametro = "vlEmpresaFeriasFundo" & VB6Methods.Format6(snpWork("cdFundo").Value, "00", 0, 0)

            If Not AuditaBaseDados("GP", "FundoPrevFuncionarios", glbParametro, "", 0) Then
                If glbPlataforma = TP_SQLSERVER Then
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " FLOAT"
                Else
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " DOUBLE"
                End If

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                ElseIf glbPlataforma = TP_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "Update FundoPrevFuncionarios set " & glbParametro & " = 0 where " & glbParametro & " is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            ' The same steps are applied to vlEmpresa13SlrFundo plus the fund code.
            glbParametro = "vlEmpresa13SlrFundo" & VB6Methods.Format6(snpWork("cdFundo").Value, "00", 0, 0)

            If Not AuditaBaseDados("GP", "FundoPrevFuncionarios", glbParametro, "", 0) Then
                If glbPlataforma = TP_SQLSERVER Then
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " FLOAT"
                Else
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " DOUBLE"
                End If

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                ElseIf glbPlataforma = TP_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "Update FundoPrevFuncionarios set " & glbParametro & " = 0 where " & glbParametro & " is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The last of the seven names, pcFundo plus the fund code, goes through the same steps
            ' as the value columns.
            glbParametro = "pcFundo" & VB6Methods.Format6(snpWork("cdFundo").Value, "00", 0, 0)

            If Not AuditaBaseDados("GP", "FundoPrevFuncionarios", glbParametro, "", 0) Then
                If glbPlataforma = TP_SQLSERVER Then
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " FLOAT"
                Else
                    glbSQL = " ALTER TABLE FundoPrevFuncionarios ADD COLUMN " & glbParametro & " DOUBLE"
                End If

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                ElseIf glbPlataforma = TP_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "Update FundoPrevFuncionarios set " & glbParametro & " = 0 where " & glbParametro & " is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The loop advances only after all seven columns of the current fund are settled, so a
            ' fund never has part of its columns handled in one iteration and the rest in another.
            snpWork.MoveNext()
        End While

        ' Closes the fund list before the second table is created.
        snpWork.Close()


        ' FundoPrevRateio mirrors FGTSRateio with cdLotacao in place of cdFilial, holding one
        ' vlRateio per cdVerba for each contract and inCompetencia13 value. It is created only
        ' when absent, and only if the fund query above could be opened.
        If Not AuditaBaseDados("GP", "FundoPrevRateio", " ", " ", 0) Then

            glbSQL = "CREATE TABLE FundoPrevRateio ("
            glbSQL = glbSQL & "cdLotacao VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "cdMatricula FLOAT NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "inCompetencia13 SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "vlRateio FLOAT)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The primary key is (cdLotacao, cdMatricula, sqContrato, cdVerba, inCompetencia13).
            ' Access uses an index WITH PRIMARY, SQL Server a named clustered constraint, and
            ' other platforms ADD PRIMARY KEY.
            If glbPlataforma = TP_ACCESS Then
                'FUNDO DE PREVIDENCIA
                'CHAVE PRIMARIA
                glbSQL = "CREATE INDEX PrimaryKey ON FundoPrevRateio"
                glbSQL = glbSQL & "(cdLotacao,cdMatricula,sqContrato,cdVerba,inCompetencia13) WITH PRIMARY"
            ElseIf glbPlataforma = TP_SQLSERVER Then
                glbSQL = "ALTER TABLE FundoPrevRateio WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_FundoPrevRateio PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdLotacao,cdMatricula,sqContrato,cdVerba,inCompetencia13)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE FundoPrevRateio ADD PRIMARY KEY (cdLotacao,cdMatricula,sqContrato,cdVerba,inCompetencia13)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsInconsistent, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            ElseIf glbPlataforma = TP_ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

    End Sub

End Module
