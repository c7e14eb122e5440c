' Exercises the legal-basis application service end to end over a real ODBC connection. AbrePPA
' opens the database from a temporary INI file and recreates the tables the service reads and
' writes. Decreto builds a decree view model in which only the publication date varies. The single
' test saves one decree, finds it by its natural key, reads it back by id, then shows that a
' second decree published before its creation date is refused and adds no row. Membership in the
' xUnit collection keeps this class from running in parallel with other tests that share the ODBC
' database global.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports SULibrary
Imports Xunit

Namespace Testes.FinanceiraPLAplicacao

    ''' <summary>A legal instrument saved, read back and refused through FundamentoLegalServico as the CP's
    ''' import of legal bases (007 modImportacaoFundamentoLegal) calls it, on the PPA database through the
    ''' DSN CP (the SQL Server stand-in, stubs/SqlServer), on tables that the test creates.</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class FundamentoLegalServicoTestes

        ''' <summary>
        ''' Writes a throwaway INI with an [ODBC] section, opens the database from it, deletes the
        ''' file, then drops and recreates four tables, so each run starts with empty tables apart
        ''' from one seeded ementa row.
        ''' </summary>
        Private Shared Function AbrePPA() As VBLibrary.DAODatabase
            Dim ini = IO.Path.GetTempFileName()
            IO.File.WriteAllText(ini, "[ODBC]" & vbCrLf & "DSN=CP" & vbCrLf & "Database=FINC_PPA" & vbCrLf & "UID=sa")
            Dim banco As VBLibrary.DAODatabase = Nothing
            ' supAbreBancoDadosODBC reports success as a Boolean and fills banco by reference, so
            ' this assertion stops the test before banco is used if the connection cannot be
            ' opened.
            Assert.True(supAbreBancoDadosODBC(ini, "ODBC", banco))
            IO.File.Delete(ini)
            ' ID is an identity column, so the test cannot know the new row's id in advance and
            ' must look it up by number, type, ementa code and creation date.
            banco.Execute("DROP TABLE IF EXISTS FUNDAMENTO_LEGAL; CREATE TABLE FUNDAMENTO_LEGAL (ID INT IDENTITY(1,1), CD_UNIDADE_GESTORA SMALLINT, TIPO SMALLINT, NR_FUNDAMENTO_LEGAL VARCHAR(32), ID_EMENTA_FUNDAMENTO_LEGAL INT, DESCRICAO VARCHAR(500), NR_DIARIO_OFICIAL INT, NR_NO_LEGISLATIVO VARCHAR(20), TIPO_CREDITO SMALLINT, TIPO_LEI SMALLINT, VL_CREDITO DECIMAL(15,2), VL_POR_EMENTA DECIMAL(15,2), DT_CRIACAO DATETIME, DT_PUBLICACAO DATETIME, DT_INICIO_VIGENCIA DATETIME, DT_TERMINO_VIGENCIA DATETIME, EXERCICIO SMALLINT, UTILIZA_LIM_CREDITO_LOA BIT, UTILIZA_EM_OUTRAS_UG BIT, ID_LEI_AUTORIZATIVA INT, CD_CONTROLE_EXCLUSAO INT, ID_ARQUIVO_ANEXADO INT, DT_INCLUSAO DATETIME, DT_ALTERACAO DATETIME, CD_USUARIO SMALLINT, ANO_CONTRATO SMALLINT, NUMERO_CONTRATO VARCHAR(20))")
            ' Seeds ementa Id 7 with code 3, the same pair Decreto sets, so the saved decree
            ' refers to an existing ementa row.
            banco.Execute("DROP TABLE IF EXISTS EMENTA_FUNDAMENTO_LEGAL; CREATE TABLE EMENTA_FUNDAMENTO_LEGAL (ID INT, CD_EMENTA SMALLINT, DESCRICAO VARCHAR(200), DT_INICIO_VIGENCIA DATETIME, DT_FINAL_VIGENCIA DATETIME, ESTADO VARCHAR(2));" &
                          " INSERT INTO EMENTA_FUNDAMENTO_LEGAL VALUES (7, 3, 'Abertura de crédito suplementar', '2020-01-01', '2099-12-31', 'SC')")
            banco.Execute("DROP TABLE IF EXISTS RELACIONA_FUND_LEGAL_UGS; CREATE TABLE RELACIONA_FUND_LEGAL_UGS (ID_FUNDAMENTO_LEGAL INT, CD_UNIDADE_GESTORA SMALLINT)")
            banco.Execute("DROP TABLE IF EXISTS PPAUnidadeGestora; CREATE TABLE PPAUnidadeGestora (cdUnidadeGestora SMALLINT, dsUnidadeGestora VARCHAR(60), idFormaContabilizacao SMALLINT, dtVigencia DATETIME)")
            Return banco
        End Function

        ''' <summary>
        ''' The creation date and the start of validity are fixed, and only the publication date
        ''' comes from the caller; that date is what the domain rule compares with the creation
        ''' date.
        ''' </summary>
        Private Shared Function Decreto(parPublicacao As Date) As FundamentoLegalViewModel
            Return New FundamentoLegalViewModel With {.CdUnidadeGestora = 1, .Tipo = TipoFundamentoLegalEnum.Decreto, .NrFundamentoLegal = "1234/2024",
                .Ementa = New EmentaViewModel With {.Id = 7, .CdEmenta = 3}, .Descricao = "Abre crédito suplementar à Secretaria de Obras",
                .DtCriacao = #3/1/2024#, .DtPublicacao = parPublicacao, .DtInicioVigencia = #3/2/2024#, .Exercicio = 2024, .cdUsuario = 5,
                .TipoCredito = TipoCreditoEnum.Suplementar, .VlCredito = 15000.5D, .NUMERO_CONTRATO = "",
                .IdLeiAutorizativa = 1, .CdControleExclusao = 10, .IdArquivoAnexado = 2}
        End Function

        <Fact>
        Public Sub FundamentoLegalGravadoLidoERecusadoPelaRegraDoDominio()
            Dim banco = AbrePPA()
            Try
                Dim servico As New FundamentoLegalServico(False)
                ' The publication date is one day after the creation date, so the rule accepts the
                ' decree.
                Dim gravado = servico.Adicionar(Decreto(#3/2/2024#), banco)
                Assert.True(gravado.ValidationResult.IsValid)

                ' The lookup by number, type, ementa code and creation date supplies the Id, and
                ' the by-id read that follows is the path whose mapped fields are checked.
                Dim id = servico.Obter("1234/2024", TipoFundamentoLegalEnum.Decreto, 3, #3/1/2024#, banco).Id
                Dim lido = servico.Obter(id, banco)
                Assert.Equal({"1234/2024", "Abre crédito suplementar à Secretaria de Obras"}, {lido.NrFundamentoLegal, lido.Descricao})
                Assert.Equal(15000.5D, lido.VlCredito)
                Assert.Equal(#3/2/2024#, lido.DtPublicacao)
                Assert.Equal(CShort(3), lido.Ementa.CdEmenta)

                ' The publication date falls two days before the creation date, because 2024 is a
                ' leap year and runs 28 Feb, 29 Feb, 1 Mar. Adicionar must therefore return a
                ' failed result that carries the message below.
                Dim recusado = servico.Adicionar(Decreto(#2/28/2024#), banco)
                Assert.False(recusado.ValidationResult.IsValid)
                Assert.Contains("Data de publicação do fundamento legal não poderá ser anterior a data de criação do fundamento legal!", recusado.Erros)
                ' The row count stays at one, which shows the refused decree was never inserted.
                Assert.Equal(1, CInt(banco.OpenRecordset("SELECT COUNT(*) AS N FROM FUNDAMENTO_LEGAL")("N").Value))
            Finally
                ' Closing the connection in Finally releases it even when an assertion throws.
                banco.Close()
            End Try
        End Sub

    End Class

End Namespace
