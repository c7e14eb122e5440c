Imports VBLibrary
Imports System.Xml
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Dados
Imports FluentValidation


''' <summary>
''' Interface de certificado digital 
''' </summary>
Public Interface ICertificadoDigitalServico
    Inherits IDisposable

    ''' <summary>
    ''' Looks up the certificate by unidade gestora code and reads only from the PPA connection.
    ''' </summary>
    Function Obter(ByVal parCdUnidadeGestora As Integer, ByVal parDataBasePPA As DAODatabase) As CertificadoDigitalViewModel

    ''' <summary>
    ''' Adicionar, Atualizar and Remover each need both the PPA and the Movto connections, so
    ''' callers must have both open.
    ''' </summary>
    Function Adicionar(ByVal parCertificado As CertificadoDigitalViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean

    Function Atualizar(ByVal parCertificado As CertificadoDigitalViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean

    Function Remover(ByVal parCertificado As CertificadoDigitalViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' The file contents come back through the ByRef byte array. The Boolean only reports
    ''' whether the import succeeded, so read the array only when it is True.
    ''' </summary>
    Function ImportarArquivo(ByVal parCaminhoArquivo As String, ByRef parArquivoByte As Byte()) As Boolean

    ''' <summary>
    ''' Works on the certificate view model alone and takes no database connection.
    ''' </summary>
    Function SelecionarArquivoRepositorioLocal(ByVal parCertificado As CertificadoDigitalViewModel) As Boolean

    ''' <summary>
    ''' Obtem os dados do arquivo por meio de leituras com as bibliotecas de certificados digitais
    ''' </summary>
    ''' <param name="parCertificadoDigital"></param>
    ''' <param name="parDataBaseMovto"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ObterDadosArquivoA1(ByVal parCertificadoDigital As CertificadoDigitalViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' Efetua Validações Sobre a Integralidade dos arquivos 
    ''' </summary>
    ''' <param name="parDataBasePPA"></param>
    ''' <param name="parDataBaseMovto"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ValidarIntegridadeCadastro(ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' obtem o unico certificado por ug
    ''' </summary>
    ''' <param name="parCdUnidadeGestora"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ObterCertificado(ByVal parCdUnidadeGestora As Integer, ByVal parDataBasePPA As DAODatabase) As CertificadoDigitalViewModel

    ''' <summary>
    ''' Assina um arquivo XML com o certificado digital
    ''' </summary>
    ''' <param name="parCertificado"></param>
    ''' <param name="parDocumentoXML"></param>
    ''' <param name="parEventoID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ObterAssinaturaXML(ByVal parCertificado As CertificadoDigitalViewModel, ByVal parDocumentoXML As XmlDocument, ByVal parEventoID As String) As String

    ''' <summary>
    ''' Judges validity only from the file's end-of-validity date. No start date is passed in.
    ''' </summary>
    Function EhPeriodoValido(ByVal parArquivoFimValidade As Date) As Boolean

End Interface
