/*
 * For Pensionista records, checks the CPF of the server the pension comes from with three
 * independent tests: IsCpf validity, presence, and difference from the pensioner's own NrCpf. The
 * tests do not short-circuit, so one bad value can produce several messages. Other situations are
 * not checked.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class NrCpfServidorOrigemPensaoNode : CriticaNode<ServidorDominio>
    {
        public NrCpfServidorOrigemPensaoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Pensionista)
            {
                if (!Utils.ValidaCPF.IsCpf(item.NrCpfServidorOrigemPensao))
                {
                    string erro = string.Format("O CPF informado para o campo \"CPF do Servidor Origem da Pensão\" é inválido. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
                // For an empty value, any message from the IsCpf test above is added before this
                // one.
                if (string.IsNullOrEmpty(item.NrCpfServidorOrigemPensao))
                {
                    string erro = string.Format("O campo \"CPF do Servidor Origem da Pensao\" deve ser informado para servidor pensionista. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
                // This is an ordinal string comparison. Two empty values count as equal and add
                // this message as well, but the same CPF written with and without punctuation does
                // not.
                if (item.NrCpf == item.NrCpfServidorOrigemPensao)
                {
                    string erro = string.Format("Os campos \"CPF do Servidor Origem da Pensao\" e \"CPF do Servidor\\Pensionista\" não podem ser iguais. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }


            base.Processar(item, linha);

        }
    }
}
