/*
 * Collects the results of a communication test and reduces them to one success flag, with fixed
 * help texts for each item that can fail. A new Diagnostico starts as a cloud check (nuvem true)
 * with an empty entity list. In that mode, sucesso needs communicator access, a non-empty IBGE
 * code, and a non-null tenant and client secret. Setting nuvem to false for on-premise setups
 * reduces the rule to communicator access alone. DiagnosticoAjuda supplies the troubleshooting
 * steps as numbered lines joined by Environment.NewLine.
 */
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Diagnostico
{
    public class Diagnostico
    {
        public string codigoIBGEInformadoGP { get; set; }

        public string tenantEncontrado { get; set; }

        public string clientSecretEncontrado { get; set; }

        public bool acessoAoComunicador { get; set; }

        public string URLComunicadorInformada { get; set; }

        public string URLAPIServicosInformados { get; set; }

        public List<string> entidades { get; set; }

        public bool nuvem { get; set; }

        public Diagnostico()
        {
            this.entidades = new List<string>();
            // Defaults to the cloud rule. Callers must set this to false for on-premise, or
            // sucesso keeps requiring the IBGE code, tenant and client secret.
            this.nuvem = true;
        }

        /// <summary>
        /// Apenas para ajustar as regras quando for ON PRIMISE
        /// </summary>
        public bool sucesso
        {
            get
            {
                // On-premise shortcut: with nuvem false and acessoAoComunicador true, the result
                // is true even when every other field is null.
                if (!this.nuvem && this.acessoAoComunicador)
                {
                    return true;
                }
                // Cloud rule: the IBGE code must be non-empty, but tenant and client secret only
                // need to be non-null, so an empty tenantEncontrado still passes.
                if (this.acessoAoComunicador &&
                    this.codigoIBGEInformadoGP != null && this.codigoIBGEInformadoGP != "" &&
                    this.tenantEncontrado != null && this.clientSecretEncontrado != null)
                {
                    return true;
                }
                return false;
            }
        }
    }

    public static class DiagnosticoAjuda
    {
        public static string CodigoIBGE
        {
            // 1 - ler valor da entidade
            // 2 - consultar tenant pelo código e trazer o correto
            get
            {
                return "1 - Verifique se o Código IBGE está cadastrado corretamente no DADOS INSTITUIÇÃO." + Environment.NewLine +
                       "2 - Verifique se o Código IBGE está cadastrado no SERVIÇO DE DESCOBERTA DE TENANT.";
            }
        }
        public static string Tenant
        {
            // 1 - ler valor da entidade
            // 2 - consultar tenant pelo código e trazer o correto
            get
            {
                return "1 - Verifique se o Tenant e Código do IBGE estão cadastrados corretamente no DADOS INSTITUIÇÃO." + Environment.NewLine +
                       "2 - Verifique se o Tenant está cadastrado no SERVIÇO DE DESCOBERTA DE TENANT.";
            }
        }
        public static string Client_Secret
        {
            // 1 - ler valor da entidade
            // 2 - Gerar o Client Secret do keycloak - e trazer o valor correto
            get
            {
                return "1 - Verifique se o CNPJ da instituição está cadastrado corretamnento no DADOS INSTITUIÇÃO." + Environment.NewLine +
                       "2 - Verifique se o client_secret do tenant está liberado no keycloak (arquitetura)";
            }
        }
        public static string Comunicador
        {
            get
            {
                // Unlike the other help texts, this one ends with a trailing Environment.NewLine.
                return "1 - Verifique se o Comunicador está acessível no servidor." +
                      Environment.NewLine + "2 - Verifique se o Tenant está criado no Banco de Dados corretamente." +
                       Environment.NewLine + "3 - Verifique se o gestão de serviços está disponível. Serviço eSocial/api/test" +
                       Environment.NewLine;
            }
        }
        public static string ComunicadorOnPrimise
        {
            get
            {
                // On-premise variant that keeps only the first step of the Comunicador text.
                return "1 - Verifique se o Comunicador está acessível no servidor.";
            }
        }
    }
}
