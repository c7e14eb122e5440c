/*
 * Validates a remittance segment A. It checks the beneficiary's bank, branch, account and name,
 * and the credit's document number and payment date, adding one message per missing item to the
 * shared error list. Numbers count as missing when zero and text when null or empty.
 */
using System.Collections.Generic;

namespace GARMETIX.Febraban.Segmentos.Remessa
{
    public class SegmentoA : Base.SegmentoA, ISegmentoRemessa
    {
        /// <summary>
        /// The optional linked segment is kept but never printed, because SegmentoBase skips Link.
        /// </summary>
        public SegmentoA(SegmentoBase link = null)
        {
            Link = link;
        }

        /// <summary>
        /// Both groups of checks always run, so one segment can add several messages.
        /// </summary>
        public void Validar(List<string> Erros)
        {
            ValidarFavorecido(Erros);
            ValidarCredito(Erros);
        }

        private void ValidarFavorecido(List<string> erros)
        {
            if (Favorecido.Banco == 0)
            {
                AddMsgErroFavorecido("Código do banco do favorecido", erros);
            }
            if (Favorecido.ContaCorrente.Agencia.Codigo == 0)
            {
                AddMsgErroFavorecido("Agência mantenedora da conta do favorecido", erros);
            }
            if (string.IsNullOrEmpty(Favorecido.ContaCorrente.Agencia.DigitoVerificador))
            {
                AddMsgErroFavorecido("Dígito verificador da agência mantenedora da conta do favorecido", erros);
            }
            if (Favorecido.ContaCorrente.Conta.Numero == 0)
            {
                AddMsgErroFavorecido("Número da conta corrente do favorecido", erros);
            }
            if (string.IsNullOrEmpty(Favorecido.ContaCorrente.Conta.DigitoVerificador))
            {
                AddMsgErroFavorecido("Dígito verificador da conta corrente do favorecido", erros);
            }
            if (string.IsNullOrEmpty(Favorecido.Nome))
            {
                AddMsgErroFavorecido("Nome do favorecido", erros);
            }
        }

        private void ValidarCredito(List<string> erros)
        {
            if (string.IsNullOrEmpty(Credito.SeuNumero))
            {
                AddMsgErroFavorecido("Nº do docum. atribuído p/ Empresa", erros);
            }
            // A payment date left at its default value, DateTime.MinValue, counts as not given.
            if (Credito.DataPagamento == System.DateTime.MinValue)
            {
                AddMsgErroFavorecido("Data do Pagamento", erros);
            }
        }

        /// <summary>
        /// Names the record by the beneficiary's name if there is one, otherwise by SeuNumero,
        /// otherwise by nothing. For example, an empty name with SeuNumero "123" gives "... não foi
        /// informado para o contrato 123", without a final period.
        /// </summary>
        private void AddMsgErroFavorecido(string msgErro, List<string> erros)
        {
            if (!string.IsNullOrEmpty(Favorecido.Nome))
            {
                erros.Add(msgErro + " não foi informado para o favorecido " + Favorecido.Nome + ".");
            }
            else if (!string.IsNullOrEmpty(Credito.SeuNumero))
            {
                erros.Add(msgErro + " não foi informado para o contrato " + Credito.SeuNumero);
            }
            else
            {
                erros.Add(msgErro + " não foi informado.");
            }
        }
    }
}
