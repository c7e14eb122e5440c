' Sets up and fills the configuration tables that record which person-registration fields are
' mandatory. CriaTabelaCamposObrigatoriosPessoa rebuilds INSTALACAOCAMPOSOBRIGATORIOSPESSOA when
' the audit check on it fails, and creates the single-row INSTALACAOCAMPOSCADASTROPESSOA table if
' that one is absent. populaCamposObrigatoriosPessoa then sends each known field, grouped by guia,
' through GravaParametrosCadastroPessoa. That method upserts on the (cdGuia, cdCampoID) key, so
' the table's columns must exist before populating. Failures during table creation go to locFile
' and set glbRelatorioCancelado, but the remaining statements still run.
Imports SULibrary
Imports VBLibrary

Public Class clsCampoObrigPessoa

    Private Sub CriaTabelaCamposObrigatoriosPessoa()

        ' The check passes the inCampoObrigatorioRegistroContrato column along with the table
        ' name, so a False result leads to a full rebuild, not an added column.
        If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOCAMPOSOBRIGATORIOSPESSOA", "inCampoObrigatorioRegistroContrato", " ", 0) Then
            ' The DROP's result is ignored, so a drop that fails, as when the table does not yet
            ' exist, does not stop the CREATE. A rebuild discards every flag already stored, and
            ' later population reinserts those rows as 'N'.
            glbSQL = "DROP TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA"
            supExecutaSQL(glbSQL, False, glbDatabaseEmpresaODBC)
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
            ' On failure the statement text and the current Err details are logged and the run is
            ' flagged as cancelled. Execution still falls through to the ALTER below.
            If supExecutaSQL(glbSQL, False, glbDatabaseEmpresaODBC) = False Then

                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                glbRelatorioCancelado = True

            End If

            ' The clustered key (cdGuia, cdCampoID) is the same pair GravaParametrosCadastroPessoa
            ' looks up, so each field can occupy only one row per guia. NOCHECK skips validating
            ' existing rows, and a freshly created table has none.
            glbSQL = "ALTER TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_INSTALACAOCAMPOSOBRIGATORIOSPESSOA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdGuia, cdCampoID)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If supExecutaSQL(glbSQL, False, glbDatabaseEmpresaODBC) = False Then

                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                glbRelatorioCancelado = True

            End If

        End If

        ' This table is only created when missing and is never dropped, so its stored value
        ' survives later runs.
        If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOCAMPOSCADASTROPESSOA", " ", " ", 0) Then

            glbSQL = "CREATE TABLE INSTALACAOCAMPOSCADASTROPESSOA ("
            glbSQL = glbSQL & "inPermiteInformacoesParciaisPessoa int NOT NULL"
            glbSQL = glbSQL & ")"
            If supExecutaSQL(glbSQL, False, glbDatabaseEmpresaODBC) = False Then

                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                glbRelatorioCancelado = True

            End If

            ' The row is seeded only right after creation, which keeps the table at one row as
            ' long as the check above recognises the table on later runs.
            glbSQL = "INSERT INTO INSTALACAOCAMPOSCADASTROPESSOA (inPermiteInformacoesParciaisPessoa)"
            glbSQL = glbSQL & " VALUES (0)"
            If supExecutaSQL(glbSQL, False, glbDatabaseEmpresaODBC) = False Then

                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                glbRelatorioCancelado = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Field IDs are numbered in blocks per guia: guia 1 uses 1–8, and guia g ≥ 2 starts at
    ''' (g−1)×100, for example guia 4 gives 300–310. Running this again inserts only missing rows
    ''' and refreshes the labels of existing ones. Duplicate labels such as "Validade" at 503 and
    ''' 505 are allowed because the IDs differ.
    ''' </summary>
    Public Sub populaCamposObrigatoriosPessoa()

        'carrega os campos Obrigatórios com o valor Não

        GravaParametrosCadastroPessoa(1, 1, "Nome Reduzido", "nmFuncionario", "PESSOA")
        GravaParametrosCadastroPessoa(1, 2, "Data de Óbito", "dtObito", "PESSOA")
        GravaParametrosCadastroPessoa(1, 3, "Apelido", "dsApelido", "PESSOA")
        GravaParametrosCadastroPessoa(1, 4, "Cidade", "CdCidadeNascimento", "PESSOA")
        GravaParametrosCadastroPessoa(1, 5, "Pai", "NmPai", "PESSOA")
        GravaParametrosCadastroPessoa(1, 6, "Mãe", "NmMae", "PESSOA")
        GravaParametrosCadastroPessoa(1, 7, "Estado Civil", "CdEstadoCivil", "PESSOA")
        GravaParametrosCadastroPessoa(1, 8, "Regime de Casamento", "cdRegimeCasamento", "PESSOA")

        GravaParametrosCadastroPessoa(2, 100, "CPF", "NrCpf", "PESSOA")
        GravaParametrosCadastroPessoa(2, 101, "Contribuição Individual INSS", "NrCI", "PESSOA")
        GravaParametrosCadastroPessoa(2, 102, "CTPS Nro/Série/UF", "NrCarteiraProf", "PESSOA")
        GravaParametrosCadastroPessoa(2, 103, "CTPS Data Expedição", "DtExpedicaoCartProf", "PESSOA")
        GravaParametrosCadastroPessoa(2, 104, "PIS/PASEP", "NrPis", "PESSOA")
        GravaParametrosCadastroPessoa(2, 105, "Data de Cadastramento PIS/PASEP", "DtCadastroPisPasep", "PESSOA")
        GravaParametrosCadastroPessoa(2, 106, "Número RG", "NrIdentidade", "PESSOA")
        GravaParametrosCadastroPessoa(2, 107, "Data Expedição RG", "DtExpedicaoIdentidade", "PESSOA")
        GravaParametrosCadastroPessoa(2, 108, "Orgão/UF RG", "NmOrgaoIdentidade", "PESSOA")
        GravaParametrosCadastroPessoa(2, 109, "Número Título de Eleitor", "NrTituloEleitoral", "PESSOA")
        GravaParametrosCadastroPessoa(2, 110, "Zona/Seção Título de Eleitor", "NrZonaEleitoral", "PESSOA")
        GravaParametrosCadastroPessoa(2, 111, "Cidade/UF Título de Eleitor", "cdCidadeEleitoral", "PESSOA")
        GravaParametrosCadastroPessoa(2, 112, "Data Emissão Título de Eleitor", "dtEmissaoEleitoral", "PESSOA")
        GravaParametrosCadastroPessoa(2, 113, "NR/Série Carteira de Reservista", "NrCarteiraReservista", "PESSOA")
        GravaParametrosCadastroPessoa(2, 114, "Categoria de Reservista", "CategoriaReservista", "PESSOA")
        GravaParametrosCadastroPessoa(2, 115, "Cidade/UF Reservista", "cdCidadeCartReservista", "PESSOA")
        GravaParametrosCadastroPessoa(2, 116, "Data Emissão Carteira de Reservista", "dtEmissaoCartreservista", "PESSOA")
        GravaParametrosCadastroPessoa(2, 117, "Número Carteira Habilitação", "NrCarteiraHabilitacao", "PESSOA")
        GravaParametrosCadastroPessoa(2, 118, "Categoria Carteira de Habilitação", "dsCategoriaHabilitacao", "PESSOA")
        GravaParametrosCadastroPessoa(2, 119, "Data Validade Carteira de Habilitação", "DtValidadeHabilitacao", "PESSOA")
        GravaParametrosCadastroPessoa(2, 120, "Data Emissão Carteira de Habilitação", "dtEmissaoCartHabilitacao", "PESSOA")
        GravaParametrosCadastroPessoa(2, 121, "UF Carteira de Habilitação", "cdUFCNH", "PESSOA")
        'Acresentado campo "Data da Primeira Carteira de Habilitação"
        GravaParametrosCadastroPessoa(2, 122, "Data da Primeira Carteira de Habilitação", "dtPrimeiraCNH", "PESSOA")

        GravaParametrosCadastroPessoa(3, 200, "Tipo Sanguíneo", "TipoSanguineo", "PESSOA")
        GravaParametrosCadastroPessoa(3, 201, "Fator Rh", "FatorRh", "PESSOA")
        GravaParametrosCadastroPessoa(3, 202, "Raça/Cor", "cdRacaCor", "PESSOA")
        GravaParametrosCadastroPessoa(3, 203, "Deficiente", "cdDeficiente", "PESSOA")
        GravaParametrosCadastroPessoa(3, 204, "Tipo de Deficiência", "cdTipoDeficiencia", "PESSOA")

        GravaParametrosCadastroPessoa(3, 205, "Tipo Certidão", "InCertidao", "PESSOA")
        GravaParametrosCadastroPessoa(3, 206, "Nome do Cartório", "nmCartorio", "PESSOA")
        GravaParametrosCadastroPessoa(3, 207, "Nro do Registro", "nrRegistro", "PESSOA")
        GravaParametrosCadastroPessoa(3, 208, "Nro do Livro", "nrLivro", "PESSOA")
        GravaParametrosCadastroPessoa(3, 209, "Nro da Folha", "nrFolha", "PESSOA")
        GravaParametrosCadastroPessoa(3, 210, "Data Entrada Certidão", "dtRegistro", "PESSOA")

        GravaParametrosCadastroPessoa(4, 300, "Cidade", "CdMunicipio", "PESSOA")
        GravaParametrosCadastroPessoa(4, 301, "Logradouro", "CdLogradouro", "PESSOA")
        GravaParametrosCadastroPessoa(4, 302, "Complemento", "DsComplLogradouro", "PESSOA")
        GravaParametrosCadastroPessoa(4, 303, "Número", "NrEndereco", "PESSOA")
        GravaParametrosCadastroPessoa(4, 304, "DDD", "NrDDD", "PESSOA")
        GravaParametrosCadastroPessoa(4, 305, "Telefone Residencial", "NrFone", "PESSOA")
        GravaParametrosCadastroPessoa(4, 306, "Telefone Celular", "nrCelular", "PESSOA")
        GravaParametrosCadastroPessoa(4, 307, "Telefone Recado", "nrTelefoneRecado", "PESSOA")
        GravaParametrosCadastroPessoa(4, 308, "E-mail Comercial", "Email", "PESSOA")
        GravaParametrosCadastroPessoa(4, 309, "E-mail Pessoal", "EmailPessoal", "PESSOA")
        GravaParametrosCadastroPessoa(4, 310, "Logon Intranet", "dsLogonIntranet", "PESSOA")

        ' Guia 5 is the only group whose fields point at the EVENTOFUNCIONAL table rather than
        ' PESSOA.
        GravaParametrosCadastroPessoa(5, 400, "Grau Instrução", "cdOcorrencia", "EVENTOFUNCIONAL")
        GravaParametrosCadastroPessoa(5, 401, "Data", "dtEventoOcorrencia", "EVENTOFUNCIONAL")

        GravaParametrosCadastroPessoa(6, 500, "Ano Chegada", "DtAnoChegada", "PESSOA")
        GravaParametrosCadastroPessoa(6, 501, "Tipo Visto", "TpVistoEstrangeiro", "PESSOA")
        GravaParametrosCadastroPessoa(6, 502, "Nro Carteira Identidade", "NrIdentidadeEstrangeiro", "PESSOA")
        GravaParametrosCadastroPessoa(6, 503, "Validade", "DtValidadeIdentEstrang", "PESSOA")
        GravaParametrosCadastroPessoa(6, 504, "Nro CTPS/Série", "NrCartProfEstrangeiro", "PESSOA")
        GravaParametrosCadastroPessoa(6, 505, "Validade", "DtValidadeCartProfEstrang", "PESSOA")
        GravaParametrosCadastroPessoa(6, 506, "Data Expedição", "DtExpedCartProfEstrang", "PESSOA")

    End Sub

    ''' <summary>
    ''' Upserts one field definition. It first asks whether the (parGuia, parID) row exists, then
    ''' builds either an INSERT with all three flags at 'N' or an UPDATE of the descriptive columns
    ''' only, and runs whichever was built.
    ''' </summary>
    Private Sub GravaParametrosCadastroPessoa(ByVal parGuia As Short, ByVal parID As Short, ByVal parDescricaoCampo As String, ByVal parNomeCampoTabela As String, ByVal parNomeTabela As String)

        Dim sSQL As String

        sSQL = "SELECT cdCampoID "
        sSQL = sSQL & "  FROM InstalacaoCamposObrigatoriosPessoa"
        ' The Short keys are concatenated as plain numbers via CStr, so this WHERE matches the
        ' primary-key pair exactly.
        sSQL = sSQL & " WHERE cdGuia = " & CStr(parGuia)
        sSQL = sSQL & "   AND cdCampoID = " & CStr(parID)
        ' Existence decides the branch. For example, parGuia 2 with parID 104 inserts the
        ' PIS/PASEP row on an empty table, and on a later run only rewrites its label and column
        ' names.
        If supExisteSQL(sSQL, False, glbDatabaseEmpresaODBC) = False Then

            sSQL = "INSERT INTO InstalacaoCamposObrigatoriosPessoa ("
            sSQL = sSQL & "cdGuia,"
            sSQL = sSQL & "dsCampo,"
            sSQL = sSQL & "nmTabela,"
            sSQL = sSQL & "nmCampoTabela,"
            sSQL = sSQL & "cdCampoID,"
            sSQL = sSQL & "inCampoObrigatorio,"
            sSQL = sSQL & "inCampoObrigatorioRegistroContrato,"
            sSQL = sSQL & "inCampoObrigatorioDependenteVerba"
            sSQL = sSQL & ") VALUES ("
            sSQL = sSQL & CStr(parGuia)
            ' Text values are passed through supDuplicaAspas and wrapped in double quotes. The
            ' column order must match the list built above: guia, description, table, column, ID,
            ' then the three flags.
            sSQL = sSQL & ",""" & supDuplicaAspas(parDescricaoCampo) & """"
            sSQL = sSQL & ",""" & supDuplicaAspas(parNomeTabela) & """"
            sSQL = sSQL & ",""" & supDuplicaAspas(parNomeCampoTabela) & """"
            sSQL = sSQL & "," & CStr(parID)
            ' All three obligation flags start as 'N', matching the "valor Não" default described
            ' in populaCamposObrigatoriosPessoa.
            sSQL = sSQL & ",'N'"
            sSQL = sSQL & ",'N'"
            sSQL = sSQL & ",'N'"
            sSQL = sSQL & ")"

        Else

            ' The flags are deliberately absent from the UPDATE, so required-field choices already
            ' saved are kept when populating runs again.
            sSQL = "UPDATE InstalacaoCamposObrigatoriosPessoa SET "
            sSQL = sSQL & "       dsCampo = """ & supDuplicaAspas(parDescricaoCampo) & """, "
            sSQL = sSQL & "       nmTabela = """ & supDuplicaAspas(parNomeTabela) & """, "
            sSQL = sSQL & "       nmCampoTabela = """ & supDuplicaAspas(parNomeCampoTabela) & """"
            sSQL = sSQL & " WHERE cdGuia = " & CStr(parGuia)
            sSQL = sSQL & "   AND cdCampoID = " & CStr(parID)

        End If

        ' The result is not checked and nothing is logged, unlike the statements in
        ' CriaTabelaCamposObrigatoriosPessoa, so a failed upsert goes unnoticed here.
        supExecutaSQL(sSQL, False, glbDatabaseEmpresaODBC)

    End Sub
End Class
