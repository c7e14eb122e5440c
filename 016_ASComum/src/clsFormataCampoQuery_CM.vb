''' <summary>
''' Supplies the field catalogs that clsFormataCampoQuery_AS.GravaCamposQuery writes. Each public
''' CarregaCamposQueryN is found only by its name, so the number in the name is the query number its
''' rows are saved under. Each method calls Insere once per field, passing a running field number
''' starting at 1, the column name, a label for the user and a type.
''' </summary>
Public Class clsFormataCampoQuery_CM
	Inherits clsFormataCampoQuery_AS

#Region " Material - Entrada Manual "
	''' <summary>
	''' Reached through GravaCamposQuery(17), which produces 14 rows. For example, field 5 is
	''' written as (17, 5, 'vlUltimaCompra', its label, 5), because tpCurrency is 5.
	''' </summary>
	Public Sub CarregaCamposQuery17()
		Insere(1, "cdProduto", "Código do Material", enuTipoCampoFormatador.tpLong)
		Insere(2, "dsProduto", "Descrição do Produto", enuTipoCampoFormatador.tpText)
		Insere(3, "daProduto", "Descrição Abreviada do Produto", enuTipoCampoFormatador.tpText)
		Insere(4, "dtUltimaCompra", "Data da Última Compra", enuTipoCampoFormatador.tpDate)
		Insere(5, "vlUltimaCompra", "Valor da Última Compra", enuTipoCampoFormatador.tpCurrency)
		Insere(6, "sgUnidade", "Sigla Unidade de Medida", enuTipoCampoFormatador.tpText)
		Insere(7, "nmUnidade", "Unidade de Medida", enuTipoCampoFormatador.tpText)
		Insere(8, "qtdePedida", "Quantidade Pedida", enuTipoCampoFormatador.tpCurrency)
		Insere(9, "nrRequisicao", "Número da Requisição", enuTipoCampoFormatador.tpText)
		Insere(10, "vlTotal", "Valor Total(Última Compra X Qtde.)", enuTipoCampoFormatador.tpCurrency)
		' The column name XX_NRITEM is stored exactly as written here.
		Insere(11, "XX_NRITEM", "Número do Item", enuTipoCampoFormatador.tpLong)
		Insere(12, "dsCaracteristica", "Característica do Produto", enuTipoCampoFormatador.tpText)
		Insere(13, "cdLocalReduzido", "Órgão Requisitante - Código", enuTipoCampoFormatador.tpLong)
		Insere(14, "dsLocalizacao", "Órgão Requisitante - Descrição", enuTipoCampoFormatador.tpText)
	End Sub
#End Region

#Region " Termo de Responsabilidade"
	''' <summary>
	''' This method must keep this exact name and stay Public; renaming it means
	''' GravaCamposQuery(27) can no longer find a loader.
	''' </summary>
	Public Sub CarregaCamposQuery27()
		Insere(1, "NOME_RESPONSAVEL_SUBSTITUIDO", "Nome do Responsável Substituído", enuTipoCampoFormatador.tpText)
		Insere(2, "MATRICULA_RESPONSAVEL_SUBSTITUIDO", "Matrícula do Responsável Substituído", enuTipoCampoFormatador.tpText)
		Insere(3, "DATA_RESPONSAVEL_SUBSTITUIDO", "Data do Responsável Substituído", enuTipoCampoFormatador.tpDate)
		Insere(4, "NOME_RESPONSAVEL_SUBSTITUTO", "Nome do Responsável Substituto", enuTipoCampoFormatador.tpText)
		Insere(5, "MATRICULA_RESPONSAVEL_SUBSTITUTO", "Matrícula do Responsável Substituto", enuTipoCampoFormatador.tpText)
		Insere(6, "DATA_RESPONSAVEL_SUBSTITUTO", "Data do Responsável Substituto", enuTipoCampoFormatador.tpDate)
		Insere(7, "NOME_RESPONSAVEL_CONTABIL", "Nome do Responsável pelo Setor Contábil", enuTipoCampoFormatador.tpText)
		Insere(8, "MATRICULA_RESPONSAVEL_CONTABIL", "Matrícula do Responsável pelo Setor Contábil", enuTipoCampoFormatador.tpText)
		Insere(9, "CRC_RJ_RESPONSAVEL_CONTABIL", "CRC-RJ do Responsável pelo Setor Contábil", enuTipoCampoFormatador.tpText)
		Insere(10, "DATA_RESPONSAVEL_CONTABIL", "Data do Responsável pelo Setor Contábil", enuTipoCampoFormatador.tpDate)
		Insere(11, "DS_DECLARACAO", "Declaração de paridade com registros contábeis", enuTipoCampoFormatador.tpText)
	End Sub
#End Region

#Region " Consulta Pesquisas de Preços "
	''' <summary>
	''' Reuses cdLocalReduzido and dsLocalizacao from query 17, but as field numbers 2 and 3 instead
	''' of 13 and 14. Rows are kept apart by nrQuery, so repeats across queries do not clash.
	''' </summary>
	Public Sub CarregaCamposQuery29()
		Insere(1, "nrPedido", "Número do Pedido", enuTipoCampoFormatador.tpText)
		Insere(2, "cdLocalReduzido", "Órgão Requisitante - Código", enuTipoCampoFormatador.tpLong)
		Insere(3, "dsLocalizacao", "Órgão Requisitante - Descrição", enuTipoCampoFormatador.tpText)
		Insere(4, "nrPesquisa", "Número da Pesquisa", enuTipoCampoFormatador.tpText)
	End Sub
#End Region

#Region " Transferência Detalhada "
	Public Sub CarregaCamposQuery30()
		' The almoxarifado codes use tpInteger, stored as 3, while the material codes in queries
		' 31 and 32 use tpLong, stored as 4.
		Insere(1, "cdAlmoxarifadoOrigem", "Código do Almoxarifado de Origem", enuTipoCampoFormatador.tpInteger)
		Insere(2, "dsAlmoxarifadoOrigem", "Descrição do Almoxarifado de Origem", enuTipoCampoFormatador.tpText)
		Insere(3, "cdAlmoxarifadoDestino", "Código do Almoxarifado de Destino", enuTipoCampoFormatador.tpInteger)
		Insere(4, "dsAlmoxarifadoDestino", "Descrição do Almoxarifado de Destino", enuTipoCampoFormatador.tpText)
		Insere(5, "nrDocumentoTransf", "Número da Transferência", enuTipoCampoFormatador.tpText)
		Insere(6, "nrDocumentoCancel", "Número do Cancelamento", enuTipoCampoFormatador.tpText)
		Insere(7, "dtMovimentoTransf", "Data de Movimento da Transferência", enuTipoCampoFormatador.tpDate)
		' The label literal ends with a space, and it is passed to Insere unchanged.
		Insere(8, "dtMovimentoCancel", "Data de Movimento do Cancelamento ", enuTipoCampoFormatador.tpDate)
		Insere(9, "dtEmissao", "Data de Emissão", enuTipoCampoFormatador.tpDate)
		Insere(10, "dsObservacao", "Observação", enuTipoCampoFormatador.tpText)
	End Sub
#End Region

#Region " Transferência Detalhada - Materiais "
	''' <summary>
	''' Query 31 lists materials with their transferred, received and cancelled quantities as fields
	''' 4 to 6.
	''' </summary>
	Public Sub CarregaCamposQuery31()
		Insere(1, "cdMaterial", "Código do Material", enuTipoCampoFormatador.tpLong)
		Insere(2, "dsMaterial", "Descrição do Material", enuTipoCampoFormatador.tpText)
		Insere(3, "sgUnidadeMedida", "Sigla Unidade Medida", enuTipoCampoFormatador.tpText)
		Insere(4, "qtTransferida", "Quantidade Transferida", enuTipoCampoFormatador.tpCurrency)
		Insere(5, "qtRecebida", "Quantidade Recebida", enuTipoCampoFormatador.tpCurrency)
		Insere(6, "qtCancelada", "Quantidade Cancelada", enuTipoCampoFormatador.tpCurrency)
	End Sub
#End Region

#Region " Transferência Detalhada - Lote "
	''' <summary>
	''' Starts with the same three fields as query 31, then adds the lot, manufacture date and
	''' expiry date fields. These move the three quantities to field numbers 7 to 9, so the same
	''' column has a different nrCampo in each query.
	''' </summary>
	Public Sub CarregaCamposQuery32()
		Insere(1, "cdMaterial", "Código do Material", enuTipoCampoFormatador.tpLong)
		Insere(2, "dsMaterial", "Descrição do Material", enuTipoCampoFormatador.tpText)
		Insere(3, "sgUnidadeMedida", "Sigla Unidade Medida", enuTipoCampoFormatador.tpText)
		Insere(4, "dsLote", "Lote", enuTipoCampoFormatador.tpText)
		Insere(5, "dtFabricacao", "Data de Fabricação", enuTipoCampoFormatador.tpDate)
		Insere(6, "dtValidade", "Data de Validade", enuTipoCampoFormatador.tpDate)
		Insere(7, "qtTransferida", "Quantidade Transferida", enuTipoCampoFormatador.tpCurrency)
		Insere(8, "qtRecebida", "Quantidade Recebida", enuTipoCampoFormatador.tpCurrency)
		Insere(9, "qtCancelada", "Quantidade Cancelada", enuTipoCampoFormatador.tpCurrency)
	End Sub
#End Region

End Class
