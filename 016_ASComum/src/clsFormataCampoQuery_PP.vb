''' <summary>
''' Registers the field layout of several numbered queries: each CarregaCamposQueryN method calls
''' the inherited Insere once per column. Each call passes a sequence number, the column name, a
''' Portuguese caption and a formatter type from enuTipoCampoFormatador. The methods keep no state
''' of their own, and none calls another, so each one runs alone and only adds the entries of its
''' own query.
''' </summary>
Public Class clsFormataCampoQuery_PP
    Inherits clsFormataCampoQuery_AS

    ''' <summary>
    ''' Query 12 registers five entries numbered 1 to 5: ANO_EXERCICIO as tpInteger, the name,
    ''' MATRICULA and CARGO columns of ELABORADO_POR as tpText, and DATA_ELABORADO_POR as tpDate.
    ''' </summary>
    Public Sub CarregaCamposQuery12()
        ' The unqualified enuTipoCampoFormatador resolves through the inherited base class, so it
        ' is the same enum that the following lines name in full.
        MyBase.Insere(1, "ANO_EXERCICIO", "Ano do Exercício", enuTipoCampoFormatador.tpInteger)
        MyBase.Insere(2, "NOME_ELABORADO_POR", "Elaborado Por", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(3, "MATRICULA_ELABORADO_POR", "Matrícula", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(4, "CARGO_ELABORADO_POR", "Cargo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(5, "DATA_ELABORADO_POR", "Data", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
    End Sub

    ''' <summary>
    ''' Query 13 registers twelve entries numbered 1 to 12. ANO_EXERCICIO is tpInteger. The
    ''' SUBSTITUIDO, SUBSTITUTO and RESP_CONTABIL groups each give NOME and MATRICULA as tpText and
    ''' DATA as tpDate. CRC_RESP_CONTABIL and DS_DECLARACAO are text.
    ''' </summary>
    Public Sub CarregaCamposQuery13()
        MyBase.Insere(1, "ANO_EXERCICIO", "Ano do Exercício", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        MyBase.Insere(2, "NOME_SUBSTITUIDO", "Substituído Nome", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(3, "MATRICULA_SUBSTITUIDO", "Substituído Matrícula", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(4, "DATA_SUBSTITUIDO", "Substituído Data", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        MyBase.Insere(5, "NOME_SUBSTITUTO", "Substituto Nome", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(6, "MATRICULA_SUBSTITUTO", "Substituto Matrícula", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(7, "DATA_SUBSTITUTO", "Substituto Data", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        MyBase.Insere(8, "NOME_RESP_CONTABIL", "Responsável Contabil Nome", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(9, "MATRICULA_RESP_CONTABIL", "Responsável Contabil Matrícula", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(10, "DATA_RESP_CONTABIL", "Responsável Contabil Data", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        MyBase.Insere(11, "CRC_RESP_CONTABIL", "Responsável Contabil CRC-RJ", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(12, "DS_DECLARACAO", "Declaração de paridade com registros contábeis", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Query 1 mixes formatter types by column. VlAtual is tpCurrency and DsItem is tpMemo.
    ''' CdClassificacao, cdLocalizacao and cdItem are tpLong, cdEstadoConser is tpInteger, and
    ''' dtAquisicao and DtTransferencia are tpDate. Every other column is tpText.
    ''' </summary>
    Public Sub CarregaCamposQuery1()
        MyBase.Insere(1, "NrPlaca", "Placa do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(2, "CdClassificacao", "Código reduzido da classificação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        MyBase.Insere(3, "VlAtual", "Valor Atual", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpCurrency)
        MyBase.Insere(4, "DsItem", "Descrição completa do item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpMemo)
        MyBase.Insere(5, "dtAquisicao", "Data de aquisição", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        MyBase.Insere(6, "cdLocalizacao", "Código reduzido da localização", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        MyBase.Insere(7, "cdEstadoConser", "Código do estado de conservação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpInteger)
        MyBase.Insere(8, "dsEstadoConser", "Descrição do Estado de Conservação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(9, "cdItem", "Código do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpLong)
        MyBase.Insere(10, "nrNotaFiscal", "Nota Fiscal", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(11, "nrSerie", "Número de série", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(12, "nmFornecedor", "Nome do fornecedor", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(13, "nmProclict", "Processo licitatório", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(14, "nrTombamento", "Número do Tombamento", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(16, "nrMatricula", "Número da Matrícula", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(17, "DtTransferencia", "Data de Transferência", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpDate)
        MyBase.Insere(18, "dsSituacao", "Situação", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(19, "dsMarca", "Marca", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(20, "dsModelo", "Modelo", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(21, "dsLocalizacao", "Descrição da Localização", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(22, "nmResponsavel", "Nome do Responsável do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Query 3 registers all thirteen columns as tpText, codes included. This covers cdItem, which
    ''' CarregaCamposQuery1 registers as tpLong. The captions pair each current location and
    ''' responsible value with its previous one.
    ''' </summary>
    Public Sub CarregaCamposQuery3()
        MyBase.Insere(1, "LocalReduzidoAnterior", "Código da Localização Anterior", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(2, "LocalizacaoAtual", "Descrição da Localização Atual", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(3, "ResponsavelAtual", "Nome do Responsável atual da Localizacão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(4, "LocalizacaoAnterior", "Descrição da Localização anterior", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(5, "ResponsavelAnterior", "Nome do Responsável anterior da Localizacão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(6, "LocalReduzidoAtual", "Código da Localizacao Atual", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(7, "LocalCompletoAnterior", "Código da Localização Completa Anterior", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(8, "LocalCompletoAtual", "Código da Localização Completa Atual", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(9, "cdItem", "Código do Item", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(10, "cdUnidadeGestora", "Código da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(11, "dsUnidadeGestora", "Descrição da Unidade Gestora", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(12, "cpfResponsavelAtual", "	CPF Responsável Atual da Localizacão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
        MyBase.Insere(13, "cpfResponsavelAnterior", "CPF Responsável Anterior da Localizacão", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

    ''' <summary>
    ''' Query 15 registers a single entry, numbered 1, for the nmResponsavel column as text.
    ''' </summary>
    Public Sub CarregaCamposQuery15()
        MyBase.Insere(1, "nmResponsavel", "Nome do Responsável pelos Itens", clsFormataCampoQuery_AS.enuTipoCampoFormatador.tpText)
    End Sub

End Class
