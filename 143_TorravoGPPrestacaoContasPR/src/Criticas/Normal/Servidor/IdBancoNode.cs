/*
 * Validates the bank identifier in two stages. First, the value must be defined in the Banco enum.
 * Second, when it is positive, it must come with agency and account numbers that are present and
 * not zero. The enum test runs for every record, so a positive undefined id can receive the enum
 * message and the follow-up messages.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class IdBancoNode : CriticaNode<ServidorDominio>
    {
        public IdBancoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (Dominio.Enums.ValorExisteNoEnum(item.IdBanco, typeof(Banco)) == false)
            {
                string erro = string.Format("A \"Identificação do Banco\" informada não é válida. {0}. Esta identificação deve existir na tabela Banco.", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                AdicionaCritica(erro);
            }

            // Zero or negative ids skip the follow-up checks. Whether 0 passes the enum test above
            // depends only on whether Banco defines it.
            if ((Int32)item.IdBanco > 0)
            {
                // A missing agency or account gives a single message and skips the zero tests, so
                // the two kinds of message never appear together.
                if (string.IsNullOrEmpty(item.DsAgencia) || string.IsNullOrEmpty(item.DsConta))
                {
                    string erro = string.Format("Quando a \"Identificação do Banco\" for informada, o \"Números da Agência\" e \"Número da Conta\" também devem ser informados. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
                else
                {
                    if (!string.IsNullOrEmpty(item.DsAgencia))
                    {
                        int valor = -1;
                        // Default integer parsing accepts surrounding spaces and a sign, so
                        // "0000", " 0 " and "-0" all parse to zero and are rejected. Text such as
                        // "12-3" fails to parse and is not reported here.
                        if (Int32.TryParse(item.DsAgencia, out valor))
                        {
                            if (valor == 0)
                            {
                                string erro = string.Format("Quando a \"Identificação do Banco\" for informada, o \"Números da Agência\" não pode ser zero. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                                AdicionaCritica(erro);
                            }
                        }
                    }
                    if (!string.IsNullOrEmpty(item.DsConta))
                    {
                        int valor = -1;
                        // An account number beyond the Int32 range, such as "12345678901", makes
                        // TryParse return false, so it skips the zero test.
                        if (Int32.TryParse(item.DsConta, out valor))
                        {
                            if (valor == 0)
                            {
                                string erro = string.Format("Quando a \"Identificação do Banco\" for informada, o \"Número da Conta\" não pode ser zero. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                                AdicionaCritica(erro);
                            }
                        }
                    }
                }
            }

            base.Processar(item, linha);

        }
    }
}
