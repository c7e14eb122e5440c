using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Diagnostico;

namespace GARMETIX.eSocial.APIComunicacaoEletronica
{
    /// <summary>
    /// Disponibilizar as principais operações do API
    /// </summary>
    public interface APIComunicador
    {
        /// <summary>
        /// URL onde está servindo o Comunicador atual
        /// </summary>
        string URLBaseComunicador { get; set; }

        /// <summary>
        /// Método que monta a URL do comunicador ajustando endpoints necessários
        /// </summary>
        /// <param name="cnpj">CNPJ da Entidade - obter tenant corretamente</param>
        string MontaURLComunicacao(string cnpj);

        /// <summary>
        /// Teste necessário ON PRIMISE
        /// </summary>
        bool ConfiguradaCorretamente();

        /// <summary>
        /// Configurar referências Local e na Nuvem
        /// </summary>
        void ConstruirAPI(ParametrosComunicador parametrosComunicador);

        /// <summary>
        /// Obter status de evento
        /// </summary>
        EventoNoComunicador ConsultarStatusEvento(string idEvento);

        /// <summary>
        /// Obter status dos eventos
        /// </summary>
        /// <param name="lstIdEventos">Lista de eventos a serem consultados</param>
        List<EventoNoComunicador> ConsultarStatusEvento(List<string> lstIdEventos);

        /// <summary>
        /// Excluir evento com idEvento
        /// <paramref name="idEvento">ID que será excluído</paramref>
        /// </summary>
        /// <param name="idEvento">Identificador único de evento para exclusão</param>
        string ExcluiEventoIncorreto(string idEvento);

        /// <summary>
        /// Envio de certificado com a chave privada
        /// </summary>
        /// <param name="conteudoCertificado">Arquivo de certificado</param>
        /// <param name="nrInsc">Numero de inscrição</param>
        /// <param name="nomeCertificado">Nome do certificado que está cadastrado no api</param>
        /// <param name="senha">Senha do certificado cadastrado</param>
        /// <param name="tpInscOutorgado">Número do tipo de Inscrição do outorgado (1-CPF 2-CNPJ)</param>
        /// <param name="nrInscOutorgado">Número da Inscrição do outorgado</param>
        EnviarCertificadoResponse EnviarCertificado(byte[] conteudoCertificado, string nrInsc, string nomeCertificado, string senha, string tpInscOutorgado = null, string nrInscOutorgado = null);

        /// <summary>
        /// Método que tem por objetivo EnviarEvento ao Comunicador
        /// </summary>
        /// <param name="xmlEvento">O evento assinado</param>
        /// <param name="nrInsc">Número de inscrição do Empregador</param>
        /// <param name="tpInsc">Tipo de inscrição do empregador, sendo 1 CPF, 2 CNPJ, 3 CAEPF ou 4 CNO (default: 1)</param>
        /// <param name="cdMatricula">Matrícula do trabalhador</param>
        EnviarEventoResponse EnviarEvento(string xmlEvento, string nrInsc, string tpInsc, string cdMatricula = null);

        /// <summary>
        /// Excluir evento com idEvento - o nome do serviço é monitor/excluir
        /// <paramref name="idEvento">ID que será excluído</paramref>
        /// </summary>
        /// <param name="idEvento">Identificador único de evento para exclusão</param>
        ExcluirEventoResponse ExcluirEvento(string idEvento);

        /// <summary>
        /// Exclui todos os eventos, mas essa rota só funciona em produção restrita
        /// </summary>
        /// <param name="tpInsc">Tipo de Inscrição do Empregador</param>
        /// <param name="nrInsc">Número de Inscrição do Empregador</param>
        ExcluirEmpregadorProducaoRestritaResponse ExcluirTodosEventos(int tpInsc, string nrInsc);

        /// <summary>
        /// Obter informações do Comunicador
        /// </summary>
        InfoComunicador ObterInfoComunicador();

        /// <summary>
        /// Teste que busca o tenant com base na URL do Comunicador e CodigoIBGE
        /// </summary>
        /// <exception cref="System.Exception">
        ///     problema testando a url de comunicação
        /// </exception>
        Diagnostico TestarComunicacao(string url);

        /// <summary>
        /// Teste sem passar a URL - Espera que a URL já tenha sido informada
        /// </summary>
        /// <exception cref="System.Exception">
        ///     problema testando a url de comunicação
        /// </exception>
        Diagnostico TestarComunicacao();
    }
}
