' Adds two parameter tables for the person registration screen to the company database when
' AuditaBaseDados returns False for them, choosing column types and key syntax by glbPlataforma.
' CriaTabelaCamposObrigatoriosPessoa creates INSTALACAOCAMPOSOBRIGATORIOSPESSOA, adds a primary
' key on (cdGuia, cdCampoID), and then seeds it one row at a time through
' GravaParametrosCadastroPessoa. It then creates INSTALACAOCAMPOSCADASTROPESSOA and inserts a
' single row. Every statement is built in the shared glbSQL and run through supCreateRecordset
' against glbDataBaseEmpresa or glbDatabaseEmpresaODBC, so each step overwrites the previous
' statement. Failures in the caller's steps are written to locFile and set glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Partial Module DatabaseSchemaUpgrades

#Region "RESUMO DAS ALTERAÇÕES DO RELEASE"

	''' <summary>
	''' Each table has its own AuditaBaseDados check, so the two blocks run independently: a
	''' database that already passes the first check can still get the second table. A failed step
	''' logs and sets glbRelatorioCancelado but does not stop the later steps in the same block.
	''' </summary>
	Private Sub CriaTabelaCamposObrigatoriosPessoa()
        '-----------------------------------------------------------------------------------------------------------------
        'Cria tabela de Parâmetros dos Campos Obrigatórios do Cadastro de Pessoa
        '-----------------------------------------------------------------------------------------------------------------
		If Not AuditaBaseDados("GP", "INSTALACAOCAMPOSOBRIGATORIOSPESSOA", " ", " ", 0) Then
			' Platform 2 gets int, VARCHAR and SMALLINT columns. Every other platform value,
			' including 1, falls to Case Else and gets LONG, TEXT (n) and INTEGER.
			Select Case glbPlataforma
				Case 2
                    'tabela de pessoa
					glbSQL = "CREATE TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA ("
					glbSQL += "cdGuia int NOT NULL,"
					glbSQL += "dsCampo VARCHAR (50),"
					glbSQL += "nmTabela VARCHAR (30),"
					glbSQL += "nmCampoTabela VARCHAR (50),"
					' cdGuia and cdCampoID are the two columns of the primary key added below, so
					' here they are declared NOT NULL.
					glbSQL += "cdCampoID SMALLINT NOT NULL ,"
					glbSQL += "inCampoObrigatorio VARCHAR (1),"
					glbSQL += "inCampoObrigatorioRegistroContrato VARCHAR (1),"
					glbSQL += "inCampoObrigatorioDependenteVerba VARCHAR (1)"
					glbSQL += ")"
				Case Else
					glbSQL = "CREATE TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA ("
					' Case Else serves platform 1, whose database exposes TableDefs, and any
					' platform value other than 1 or 2.
					glbSQL += "cdGuia LONG,"
					glbSQL += "dsCampo TEXT (50),"
					glbSQL += "nmTabela TEXT (30),"
					glbSQL += "nmCampoTabela TEXT (50),"
					glbSQL += "cdCampoID INTEGER,"
					glbSQL += "inCampoObrigatorio TEXT (1),"
					glbSQL += "inCampoObrigatorioRegistroContrato TEXT (1),"
					glbSQL += "inCampoObrigatorioDependenteVerba TEXT (1)"
					glbSQL += ")"
			End Select
            ' When supCreateRecordset returns False, the statement text and the current Err number
            ' and message go to locFile. The method then continues with the key and the seed rows.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_somente_Leitura, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                ' Only platform 1 refreshes TableDefs, so that the DAO collection lists the table
                ' just created before the index step runs.
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            ' The same composite key (cdGuia, cdCampoID) is written three ways: a primary index
            ' for platform 1, a named clustered constraint for platform 2, and a plain ADD PRIMARY
            ' KEY otherwise. It is added before any rows go in, so the seed inserts below are
            ' checked against it.
            Select Case glbPlataforma
                Case 1
                    glbSQL = "CREATE INDEX PrimaryKey ON INSTALACAOCAMPOSOBRIGATORIOSPESSOA"
                    glbSQL += "(cdGuia, cdCampoID) WITH PRIMARY"
                Case 2
                    glbSQL = "ALTER TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA WITH NOCHECK ADD"
                    glbSQL += " CONSTRAINT PK_INSTALACAOCAMPOSOBRIGATORIOSPESSOA PRIMARY KEY CLUSTERED"
                    glbSQL += "(cdGuia, cdCampoID)"
                    glbSQL += " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE INSTALACAOCAMPOSOBRIGATORIOSPESSOA ADD PRIMARY KEY (cdGuia, cdCampoID)"
            End Select
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_somente_Leitura, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Rows are grouped by cdGuia 1 to 6, and each group uses its own cdCampoID range: 1–8,
            ' 100–120, 200–210, 300–310, 400–401 and 500–506. Every (cdGuia, cdCampoID) pair is
            ' therefore distinct, and all IDs fit a SMALLINT. A new row needs an unused pair
            ' within its group.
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

            ' "Cidade" is used again here after group 1, but it maps to CdMunicipio rather than
            ' CdCidadeNascimento. Labels are not unique, so rows are told apart only by cdGuia and
            ' cdCampoID.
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

            ' Group 5 points to EVENTOFUNCIONAL instead of PESSOA, and nmTabela records which
            ' table holds the column named in nmCampoTabela.
            GravaParametrosCadastroPessoa(5, 400, "Grau Instrução", "cdOcorrencia", "EVENTOFUNCIONAL")
            GravaParametrosCadastroPessoa(5, 401, "Data", "dtEventoOcorrencia", "EVENTOFUNCIONAL")

            GravaParametrosCadastroPessoa(6, 500, "Ano Chegada", "DtAnoChegada", "PESSOA")
            GravaParametrosCadastroPessoa(6, 501, "Tipo Visto", "TpVistoEstrangeiro", "PESSOA")
            GravaParametrosCadastroPessoa(6, 502, "Nro Carteira Identidade", "NrIdentidadeEstrangeiro", "PESSOA")
            GravaParametrosCadastroPessoa(6, 503, "Validade", "DtValidadeIdentEstrang", "PESSOA")
            GravaParametrosCadastroPessoa(6, 504, "Nro CTPS/Série", "NrCartProfEstrangeiro", "PESSOA")
            ' The label "Validade" repeats 503 with a different column, DtValidadeCartProfEstrang,
            ' so dsCampo alone cannot identify a field.
            GravaParametrosCadastroPessoa(6, 505, "Validade", "DtValidadeCartProfEstrang", "PESSOA")
            GravaParametrosCadastroPessoa(6, 506, "Data Expedição", "DtExpedCartProfEstrang", "PESSOA")
        End If

        ' This second table is checked and created independently of the first. No key is added to
        ' it, and it holds one row with one column.
        If Not AuditaBaseDados("GP", "INSTALACAOCAMPOSCADASTROPESSOA", " ", " ", 0) Then
            Select Case glbPlataforma
                Case 2
                    glbSQL = "CREATE TABLE INSTALACAOCAMPOSCADASTROPESSOA ("
                    glbSQL += "inPermiteInformacoesParciaisPessoa int NOT NULL"
                    glbSQL += ")"
                Case Else
                    glbSQL = "CREATE TABLE INSTALACAOCAMPOSCADASTROPESSOA ("
                    glbSQL += "inPermiteInformacoesParciaisPessoa LONG"
                    glbSQL += ")"
            End Select
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_somente_Leitura, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Unlike the caller's other steps, this insert runs with 128 as the second argument to
            ' supCreateRecordset. It seeds the single row with inPermiteInformacoesParciaisPessoa
            ' equal to 0.
            glbSQL = "INSERT INTO INSTALACAOCAMPOSCADASTROPESSOA (inPermiteInformacoesParciaisPessoa)"
            glbSQL += " VALUES (0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_somente_Leitura, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

	End Sub

    ''' <summary>
    ''' Inserts one row into the required-fields table. The argument order differs from the column
    ''' order: parID, the second argument, fills cdCampoID, the fifth column, and parNomeTabela, the
    ''' last argument, fills nmTabela, the third column. For example, (5, 400, "Grau Instrução",
    ''' "cdOcorrencia", "EVENTOFUNCIONAL") gives cdGuia 5, dsCampo "Grau Instrução", nmTabela
    ''' EVENTOFUNCIONAL, nmCampoTabela cdOcorrencia, cdCampoID 400 and three 'N' flags.
    ''' </summary>
    Private Sub GravaParametrosCadastroPessoa(parGuia As Object, parID As Short, parDescricaoCampo As Object, parNomeCampoTabela As Object, parNomeTabela As String)
        '-----------------------------------------------------------------------------------------------------------------
        'Grava registro de Parâmetros do Cadastro de Pessoa
        '-----------------------------------------------------------------------------------------------------------------

        glbSQL = "INSERT INTO InstalacaoCamposObrigatoriosPessoa ("
		glbSQL += "cdGuia,"
		glbSQL += "dsCampo,"
		glbSQL += "nmTabela,"
        glbSQL += "nmCampoTabela,"
        glbSQL += "cdCampoID,"
        glbSQL += "inCampoObrigatorio,"
        glbSQL += "inCampoObrigatorioRegistroContrato,"
        glbSQL += "inCampoObrigatorioDependenteVerba"
        glbSQL += ") VALUES ("
        ' parGuia goes in unquoted as a number. Its Object value is turned into text by the &=
        ' concatenation.
        glbSQL &= parGuia
        ' The three text values are enclosed in double-quote characters after passing through
        ' supDuplicaAspas. parNomeTabela is already a String, so it is passed without CStr.
        glbSQL += ",""" & supDuplicaAspas(CStr(parDescricaoCampo)) & """"
        glbSQL += ",""" & supDuplicaAspas(parNomeTabela) & """"
        glbSQL += ",""" & supDuplicaAspas(CStr(parNomeCampoTabela)) & """"
        ' The Short ID is widened with CInt before concatenation. A Short's range, -32768 to
        ' 32767, matches the SMALLINT cdCampoID column on platform 2.
        glbSQL += "," & CInt(parID)
        ' All three required-field flags start as 'N' for every seeded row.
        glbSQL += ",'N'"
        glbSQL += ",'N'"
        glbSQL += ",'N'"
        glbSQL += ")"

        ' The empty Then block means a failed insert writes nothing to locFile and leaves
        ' glbRelatorioCancelado unchanged, unlike the caller's steps.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_somente_Leitura, glbPlataforma) Then

        End If
    End Sub

#End Region

End Module
