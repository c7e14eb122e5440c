''' <summary>
''' Each member has an explicit number, so reordering or regrouping members does not change any
''' value. The regions only group the source text and have no effect on the numbers. The import
''' fields use 1 to 32, the export fields use 8000 to 8041 and 8054 to 8062, and 9999 stands alone.
''' The numbers 8042 to 8053 are not assigned to any member.
''' </summary>
Public Enum CamposFormatacaoOB

#Region "Campos de Importação X Posições"

    ''' <summary>
    ''' The import fields run from 1 to 32 with no gaps. A new import field that keeps this pattern
    ''' would take 33, which stays well below the export range that starts at 8000.
    ''' </summary>
    NomeUsuario = 1
    CodigoConvenio = 2
    CodigoAgencia = 3
    DigitoAgencia = 4
    ContaCorrente = 5
    DigitoContaCorrente = 6
    CodigoBancoCredor = 7
    CodigoAgenciaCredor = 8
    DigitoAgenciaCredor = 9
    ContaCorrenteCredor = 10
    DigitoContaCorrenteCredor = 11
    NomeCredor = 12
    DataMovimentoTesouraria = 13
    DataPagtoBordero = 14
    ValorDocumento = 15
    ''' <summary>
    ''' CNPJCredor, DigitoCNPJCredor and CNPJCredorCompleto are three separate members with separate
    ''' values. Choosing one of them does not imply either of the others.
    ''' </summary>
    CNPJCredor = 16
    DigitoCNPJCredor = 17
    DataEmissaoBordero = 18
    IdentificadorTipoCredor = 19
    RuaCredor = 20
    CidadeCredor = 21
    CEPCredor = 22
    SiglaUF = 23
    ''' <summary>
    ''' CodigoConvenioCC is a member separate from CodigoConvenio, with its own value, 24 rather
    ''' than 2.
    ''' </summary>
    CodigoConvenioCC = 24
    CNPJInstituicao = 25
    EnderecoInstituicao = 26
    CidadeInstituicao = 27
    IdentificadorDeposito = 28
    CNPJEntidade = 29
    BairroCredor = 30
    NumeroLogradouroCredor = 31
    ''' <summary>
    ''' This is the last import member. Any number added after it that is below 8000 still falls in
    ''' the import range.
    ''' </summary>
    CNPJCredorCompleto = 32

#End Region

#Region "Campos de Exportação"

    ''' <summary>
    ''' Número Sequencial
    ''' Valor Fixo = '0000' 
    ''' </summary>
    NumeroSequencial = 8000

    ''' <summary>
    ''' Número de Lançamentos
    ''' </summary>
    TotalLancamentos = 8001

    ''' <summary>
    ''' Somatório do valor das OBs + vencimento do boleto = R$9.999.999.999.999,99
    ''' Valor Fixo = '000000000000.00'
    ''' </summary>
    ValorTotalizador = 8002

    ''' <summary>
    ''' Data da criação do Txt
    ''' </summary>
    DataGravacao = 8003

    ''' <summary>
    ''' Hora da criação do Txt
    ''' </summary>
    HoraGravacao = 8004

    ''' <summary>
    ''' Campo zerados = '0'
    ''' </summary>
    CampoZerado = 8005

    ''' <summary>
    ''' Brancos = ' '
    ''' </summary>
    Brancos = 8006

    ''' <summary>
    ''' Data de processamento
    ''' </summary>
    DataProcessamento = 8007

    ''' <summary>
    ''' Número identificador
    ''' </summary>
    NumeroIdentificador = 8008

    ''' <summary>
    ''' Identitificador de conferência do BB
    ''' </summary>
    IdentificadorConferenciaBB = 8009

    ''' <summary>
    ''' Somatório da sequencia de registros
    ''' </summary>
    SomatorioSequenciaRegistro = 8010

    ''' <summary>
    ''' Código para a operação do BB que deve sempre ser 'IB'
    ''' </summary>
    CodigoOperacaoBB = 8011

    ''' <summary>
    ''' Código para o serviço do BB que deve sempre ser 'PS'
    ''' </summary>
    CodigoServicoBB = 8012

    ''' <summary>
    ''' Número da remessa
    ''' </summary>
    NumeroRemessa = 8013

    ''' <summary>
    ''' Total de registros contidos no arquivo
    ''' </summary>
    TotalRegistroArquivo = 8014

    ''' <summary>
    ''' Número da OB a ser transmitida para o sistema do BB 
    ''' Identificador => 0 grava o identificador do Financeira
    '''                  2 grava o identificador do beneficiário
    ''' </summary>
    NumerOB = 8015

    ''' <summary>
    ''' Identificador do Tipo de Serviço sendo pagamento('20')  
    ''' </summary>
    TipoServico = 8016

    ''' <summary>
    ''' Código Forma da Forma de Lançamento
    ''' Identificador => 1 Pagamento de Fornecedor
    '''                  0 Pagamento de Bolsa
    ''' </summary>
    FormaLancamento = 8017

    ''' <summary>
    ''' Número sequencial do Registro de Lote
    ''' </summary>
    SequenciaRegistroLote = 8018

    ''' <summary>
    ''' Quantidade de Registros do Lote
    ''' </summary>
    QuantidadeRegistrosLote = 8019

    ''' <summary>
    ''' Quantidade de Lotes do Arquivo
    ''' </summary>
    QuantidadeLotesArquivo = 8020

    ''' <summary>
    ''' Valor Total de Registros do Arquivo
    ''' </summary>
    ValorTotalLote = 8021

    ''' <summary>
    ''' Código Fixo '1' para Identificar valor
    ''' </summary>
    LoteServico = 8022

    ''' <summary>
    ''' Código Forma da Forma de Lançamento
    ''' Identificador => 30 Pagamento de Fornecedor
    '''               => 10 Pagamento de Bolsa
    ''' </summary>
    FormaLancamento2 = 8023

    ''' <summary>
    ''' Codigo da Câmara de Compensação
    ''' Identifica qual banco receberá a OB
    ''' Identificador => 000 Transferência para o mesmo banco (MesmaTitularidade)
    '''                  018 DOC - Documento de Crédito
    '''                  700 TED - Transferência Eletronica Disponível
    ''' </summary>
    CodigoCamaraCompensacao = 8024

    ''' <summary>
    ''' Código da Finalidade do Documento
    ''' </summary>
    CodigoFinalidadeDoc = 8025

    ''' <summary>
    ''' Tipo de Conta Corrente
    ''' Identificador => 01 Conta Corrente
    '''                  13 Poupança
    ''' </summary>
    TipoContaCorrente = 8026

    ''' <summary>
    ''' Data do Pagamento
    ''' </summary>
    DataPagamento = 8027

    ''' <summary>
    ''' Valor Real do Pagamento
    ''' </summary>
    ValorPagamento = 8028

    ''' <summary>
    ''' Código de Ocorrência no Retorno
    ''' </summary>
    CodigoOcorrenciaRetorno = 8029

    ''' <summary>
    ''' Código UG Emitente da OB
    ''' </summary>
    CodigoUGEmitenteOB = 8030

#Region "CAMPOS DO BOLETO"

    ''' <summary>
    ''' Código de Barras do Boleto BB
    ''' </summary>
    CodigoBarras = 8031

    ''' <summary>
    ''' Data de Vencimento do Boleto BB
    ''' </summary>
    DataVencimento = 8032

    ''' <summary>
    ''' Valor Nominal do Boleto/Doc BB
    ''' </summary>
    ValorNominal = 8033

    ''' <summary>
    ''' Valor Desconto do Boleto/Doc BB
    ''' </summary>
    ValorDesconto = 8034

    ''' <summary>
    ''' Valor Mora do Boleto/Doc BB
    ''' </summary>
    ValorMora = 8035

    ''' <summary>
    ''' Tipo de Fatura
    ''' </summary>
    TipoFatura = 8036

    ''' <summary>
    ''' Finalidade da Transferência
    ''' </summary>
    FinalidadeTransferencia = 8037

    ''' <summary>
    ''' Data de Vencimento Boleto/Doc/Tributo BB
    ''' </summary>
    DataVencimentoBB = 8038

    ''' <summary>
    ''' Valor Nominal Boleto/Doc/Tributo BB
    ''' </summary>
    ValorNominalBB = 8039

    ''' <summary>
    ''' Valor Desconto Boleto/Doc/Tributo BB
    ''' </summary>
    ValorDescontoBB = 8040

    ''' <summary>
    ''' Valor Mora Boleto/Doc/Tributo BB
    ''' </summary>
    ValorMoraBB = 8041

#End Region

    ''' <summary>
    ''' Finalidade da Transferência
    ''' </summary>
    FinalidadeTransferenciaBB = 8054

    ''' <summary>
    ''' Quantidade de Registros do Header/Trailer
    ''' </summary>
    QuantidadeRegistrosHeaderLoteTrailer = 8055

#Region "PAGAMENTO COM CÓDIGO DE BARRAS"

    ''' <summary>
    ''' Código fixo = 22 (D)
    ''' * Para alteração é necessado entrar em contato com a CAIXA
    ''' </summary>
    FinalidadeTransferenciaCaixa = 8056

    ''' <summary>
    ''' Código do Banco Destino do Título
    ''' </summary>
    CodigoBancoDestinoTitulo = 8057

    ''' <summary>
    ''' Código da Moeda do Título
    ''' </summary>
    CodigoMoedaTitulo = 8058

    ''' <summary>
    ''' Digito Verificador do Título
    ''' </summary>
    DigitoVerificadorTitulo = 8059

    ''' <summary>
    ''' Fator Vencimento do Título
    ''' </summary>
    FatorVencimentoTitulo = 8060

    ''' <summary>
    ''' Valor do Documento do Título
    ''' </summary>
    ValorDocumentoTitulo = 8061

    ''' <summary>
    ''' Campo Livre do Título
    ''' </summary>
    CampoLivreTitulo = 8062

#End Region

#End Region

    ''' <summary>
    ''' ConteudoInformado is 9999. That puts it outside both the import range (1 to 32) and the
    ''' export range (8000 to 8062), so a check on either range will not match it.
    ''' </summary>
    ConteudoInformado = 9999

End Enum
