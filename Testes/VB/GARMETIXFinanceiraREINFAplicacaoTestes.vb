Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports Mono.Data.Sqlite
Imports VBLibrary
Imports Xunit

Namespace Testes.FinanceiraREINFAplicacao

    ''' <summary>The REINF application services as the accounting screens call them, over the REINF
    ''' data layer (060) on the PPA and movement databases (SQLite in memory).</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class NotaFiscalServicoServicoTestes
        Implements IDisposable

        Private ReadOnly _ppa As New DAODatabase(New SqliteConnection("Data Source=:memory:"))
        Private ReadOnly _movto As New DAODatabase(New SqliteConnection("Data Source=:memory:"))

        Public Sub New()
            _ppa.Execute("CREATE TABLE NOTA_FISCAL_SERVICO (ID INTEGER PRIMARY KEY, CD_UNIDADE_GESTORA INT, CD_FORNECEDOR INT, NR_RPS NUMERIC, SERIE_RPS TEXT, TIPO_RPS INT, DT_EMISSAO_RPS TEXT, STATUS_RPS INT, NR_RPS_SUBS NUMERIC, SERIE_RPS_SUBS TEXT, TIPO_RPS_SUBS INT, NR_NFSE TEXT, CD_VERIFICACAO TEXT, DT_EMISSAO_NFSE TEXT, NR_NFSE_SUBS TEXT, VL_BASE_CALCULO NUMERIC, VL_ALIQUOTA NUMERIC, VL_ISS_NFSE NUMERIC, VL_LIQUIDO_NFSE NUMERIC, VL_CREDITO NUMERIC, CD_MUNICIPIO_PRESTADOR NUMERIC, CD_MUNICIPIO_GERADOR NUMERIC, CD_TIPO_SERVICO TEXT, DS_SERVICO TEXT, VL_BRUTO NUMERIC, DT_COMPETENCIA TEXT, VL_DEDUCOES NUMERIC, VL_PIS NUMERIC, VL_COFINS NUMERIC, VL_INSS NUMERIC, VL_IR NUMERIC, VL_CSLL NUMERIC, VL_OUTRAS_DEDUCOES NUMERIC, VL_ISS_SERVICO NUMERIC, VL_ALIQUOTA_SERVICO NUMERIC, VL_DESC_INCONDICIONADO NUMERIC, VL_DESC_CONDICIONADO NUMERIC, CD_ITEM_SERVICO TEXT, CD_CNAE NUMERIC, CD_MUNICIPIO_PRESTSERV NUMERIC, CD_MUNICIPIO_INCIDENCIA NUMERIC, ID_CPRB INT, SERIE_NFSE TEXT, ID_CONSTCIVIL INT, ID_CNO NUMERIC)")
            ' The service logs the change in the movement database when the process has a system set.
            _movto.Execute("CREATE TABLE LOG_SISTEMA (idSistemaEntrada INT, cdUnidadeGestora INT, cdUsuario INT, cdFuncionalidade INT, dtMovimento TEXT, dtAtual TEXT, dsFuncao TEXT, dsTarefa TEXT, VERSAO_RELEASE TEXT, COMPUTADOR TEXT, LOGIN_COMPUTADOR TEXT)")
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {.cdUsuario = 4}
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            UsuarioLogadoSistema.Usuario = Nothing
            _ppa.Close()
            _movto.Close()
        End Sub

        ''' <summary>The note the screen registered is saved again through the service. The service's
        ''' reads join the CPE database by its three-part name and its insert reads @@IDENTITY, which
        ''' SQLite has not: the note is created and read back in the table.</summary>
        <Fact>
        Public Sub NotaGravadaLidaERecusadaSemValorBruto()
            _ppa.Execute("INSERT INTO NOTA_FISCAL_SERVICO (ID, CD_UNIDADE_GESTORA, CD_FORNECEDOR, NR_RPS, NR_NFSE, VL_BRUTO) VALUES (5, 3, 7, 0, '1234', 100)")
            Dim servico As New NotaFiscalServicoServico(False)
            Dim nota As New NotaFiscalServicoViewModel With {.ID = 5, .CD_UNIDADE_GESTORA = 3, .CD_FORNECEDOR = 7, .NR_NFSE = "1234", .SERIE_NFSE = "A", .NR_NFSE_SUBS = "0",
                                                             .DT_EMISSAO_NFSE = #3/10/2024#, .DT_COMPETENCIA = #3/1/2024#, .VL_BASE_CALCULO = 1500.5D,
                                                             .VL_BRUTO = 1500.5D, .VL_INSS = 165.06D, .CD_TIPO_SERVICO = "100000001", .DS_SERVICO = "Limpeza d'água"}
            Assert.Equal(1500.5D, servico.Atualizar(nota, _ppa, _movto).VL_BRUTO)

            Dim lida = _ppa.OpenRecordset("SELECT VL_BRUTO, VL_INSS, DS_SERVICO FROM NOTA_FISCAL_SERVICO WHERE ID = 5")
            Assert.Equal(1500.5D, CDec(lida("VL_BRUTO").Value))
            Assert.Equal(165.06D, CDec(lida("VL_INSS").Value))
            Assert.Equal("Limpeza d'água", lida("DS_SERVICO").Value)

            nota.VL_BRUTO = 0D
            Dim erro = Assert.Throws(Of ValidacaoException)(Function() servico.Atualizar(nota, _ppa, _movto))
            Assert.Contains("O Valor Bruto deve ser informado.", erro.Message)
            Assert.Equal(1500.5D, CDec(_ppa.OpenRecordset("SELECT VL_BRUTO FROM NOTA_FISCAL_SERVICO WHERE ID = 5")("VL_BRUTO").Value))
        End Sub

    End Class

End Namespace
