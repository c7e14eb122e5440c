/*
 * Builds the integration-agent record for an internship from a dynamic data row. It always copies
 * the CNPJ and company name. A street code of zero means the address comes straight from the row's
 * own columns. Any other code passes the row's location keys and the current company to
 * ObterPosicaoLogradouro, and the result is applied through AtualizarEnderecoPosicaoLogradouro.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.AcessoDados;
using Dapper;
using GARMETIX.eSocial.DAL;
using NLog;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2306 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Obtém os dados do agente de integração do estágio
        /// </summary>
        /// <param name="dados">Dados do agente da integração</param>
        /// <returns>Dados do agente de integração do estágio</returns>
        private dynamic ObterAgeIntegracao(dynamic dados)
        {
            dynamic ageIntegracao = new Utils.ExpandoCustom();

            ageIntegracao.cnpjAgnInteg = dados.cnpjAgeIntegracao;
            ageIntegracao.nmRazao = dados.nmRazaoAgeIntegracao;

            // Zero selects the inline address, copying both the state abbreviation and the state
            // code.
            if (dados.CdLogradouroAgeIntegracao == 0)
            {
                ageIntegracao.dscLograd = dados.dscLogradAgeIntegracao;
                ageIntegracao.nrLograd = dados.nrLogradAgeIntegracao;
                ageIntegracao.bairro = dados.bairroAgeIntegracao;
                ageIntegracao.cep = dados.cepAgeIntegracao;
                ageIntegracao.codMunic = dados.codMunicAgeIntegracao;
                ageIntegracao.uf = dados.sgUFAgeIntegracao;
                ageIntegracao.cdUF = dados.cdUFAgeIntegracao;
            }
            else
            {
                // These casts on dynamic values are bound at runtime, so a null or non-numeric
                // field fails here.
                int cdempresa = (int)_empresa.CdEmpresa;
                int cdLogradouro = (int)dados.CdLogradouroAgeIntegracao;
                int cdmunicipio = (int)dados.codMunicAgeIntegracao;
                int cdUF = (int)dados.cdUFAgeIntegracao;
                int cdPais = (int)dados.cdPaisAgeIntegracao;

                int nrSegmentoAgeIntegracao = (int)dados.NrSegmentoAgeIntegracao;

                /// eSocial - Alterando para buscar os dados de endereço da localidade de 'Posição Logradouro' da Instalação/Unidade 
                dynamic enderecoPosLogradouro = ObterPosicaoLogradouro(cdempresa, cdLogradouro, cdmunicipio, cdUF, cdPais, nrSegmentoAgeIntegracao);

                // With no lookup result, the record keeps only the CNPJ and name, with no address
                // fields.
                if (enderecoPosLogradouro != null)
                    AtualizarEnderecoPosicaoLogradouro(ageIntegracao, enderecoPosLogradouro);
            }

            return ageIntegracao;
        }
    }
}
