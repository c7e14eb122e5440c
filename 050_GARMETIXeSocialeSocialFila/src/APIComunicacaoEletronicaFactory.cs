/*
 * Builds the client for the electronic communication API, choosing between a cloud and an
 * on-premise implementation. Criar takes the URL and the cloud flag from the stored extractor
 * parameters when the caller leaves them unset. It then picks the cloud client when the flag is on
 * or the URL contains the "IBGE:" marker. montarParametrosExtrator turns that URL into connection
 * parameters, taking the code either from the marker text itself or from the tenant tables reached
 * through the first non-GPG connection.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Utils;
using System;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila
{
    public static class APIComunicacaoEletronicaFactory
    {
        /// <summary>
        /// A null URL falls back to the URLEndpointComunicador parameter. Passing
        /// comunicadorEmNuvem as true skips reading the flag, while false lets the stored value
        /// switch cloud mode on.
        /// </summary>
        public static APIComunicador Criar(string urlInformada = null, bool comunicadorEmNuvem = false)
        {
            if (urlInformada == null)
            {
                urlInformada = ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.URLEndpointComunicador);
            }

            if (!comunicadorEmNuvem)
            {
                // Only the exact string "1" enables cloud mode; null, empty or any other stored
                // value leaves it off.
                comunicadorEmNuvem = "1".Equals(ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.ComunicadorEmNuvem));
            }

            // A URL containing "IBGE:" forces the cloud client even when cloud mode is off.
            if (comunicadorEmNuvem || urlInformada.Contains("IBGE:"))
            {
                return new APIComunicacaoEletronica.APIComunicadorNuvem(montarParametrosExtrator(urlInformada));
            }
            else
            {
                var usuario = ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.UsuarioComunicador);
                // The stored password is decrypted with the user name as the second argument, so
                // the user and password parameters must be stored as a matching pair.
                var senha = GARMETIX.GP.Utils.GPUtils.DescriptografarSenhaTorravo(ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.SenhaComunicador), usuario);
                return new APIComunicacaoEletronica.APIComunicadorLocal.APIComunicadorOnPremise(new APIComunicacaoEletronica.Models.ParametrosComunicador(urlInformada, usuario, senha));
            }
        }

        /// <summary>
        /// RenovarTenant starts true and is turned off only in the null-URL branch, which reads the
        /// stored endpoint instead.
        /// </summary>
        private static APIComunicacaoEletronica.Models.ParametrosComunicador montarParametrosExtrator(string urlInformada)
        {
            var parametrosExtrator = new APIComunicacaoEletronica.Models.ParametrosComunicador();
            parametrosExtrator.RenovarTenant = true;
            if (urlInformada == null)
            {
                parametrosExtrator.UrlServidor = ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.URLEndpointComunicador);
                parametrosExtrator.RenovarTenant = false;
            }
            else if (urlInformada != null && urlInformada.Contains("IBGE:"))
            {
                // Drops the first five characters, the length of "IBGE:", so "IBGE:123" yields
                // "123"; this relies on the marker starting the string.
                parametrosExtrator.CodigoIBGE = urlInformada.Remove(0, 5);
                parametrosExtrator.UrlServidor = ConstantesURLs.enderecoServidorServico;
            }
            else
            {
                // Reached for a non-null URL without the marker, which from Criar means cloud mode
                // came from the flag. The URL is kept as the server address and the code is looked
                // up in the database.
                GARMETIX.GP.DAL.DAOTenant daoTenant = new GARMETIX.GP.DAL.DAOTenant(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);

                // First throws if every configured GP connection is GPG, so at least one non-GPG
                // connection must exist here.
                var conexao = GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP.Conexoes.ToList().Where(e => !e.IsGPG).First();

                GARMETIX.GP.DAL.DAOEmpresaAgrupadora daoEmpresaAgrupadora = new GARMETIX.GP.DAL.DAOEmpresaAgrupadora(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);
                Model.EmpresaAgrupadora empresaAgrupadora = daoEmpresaAgrupadora.ObterDadosEmpresaAgrupadoraAtravesEmpresaAtual(conexao.CodigoEmpresa);

                // A grouping company with a positive code takes precedence; otherwise the
                // connection's own company code is used for the IBGE lookup.
                if (empresaAgrupadora != null && empresaAgrupadora.cdEmpresaAgrupadora > 0)
                {
                    parametrosExtrator.CodigoIBGE = daoTenant.BuscarCodigoIBGE(empresaAgrupadora.cdEmpresaAgrupadora);
                }
                else
                {
                    parametrosExtrator.CodigoIBGE = daoTenant.BuscarCodigoIBGE(conexao.CodigoEmpresa);
                }

                parametrosExtrator.UrlServidor = urlInformada;
            }

            return parametrosExtrator;
        }
    }
}
