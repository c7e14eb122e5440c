/*
 * Validates a remittance segment B: the nominal due date, the document value and the beneficiary
 * code must be filled. Each missing item adds one message to the shared error list.
 */
using System;
using System.Collections.Generic;

namespace GARMETIX.Febraban.Segmentos.Remessa
{
    public class SegmentoB : Base.SegmentoB, ISegmentoRemessa
    {
        public SegmentoB(SegmentoBase link = null)
        {
            Link = link;
        }

        public void Validar(List<string> Erros)
        {
            ValidarPagamento(Erros);
        }

        private void ValidarPagamento(List<string> erros)
        {
            // Each message names the beneficiary by Inscricao.Numero, which is printed as is even
            // when it is zero.
            if (DadosComplementares.Pagamento.Vencimento == DateTime.MinValue)
            {
                erros.Add($"Data do vencimento (nominal) não foi informada para o favorecido com inscrição nº {DadosComplementares.Favorecido.Inscricao.Numero}");
            }
            if (DadosComplementares.Pagamento.ValorDocumento == 0)
            {
                erros.Add($"Valor do documento (nominal) não foi informado para o favorecido com inscrição nº {DadosComplementares.Favorecido.Inscricao.Numero}");
            }
            if (string.IsNullOrEmpty(DadosComplementares.CodDocFavorecido))
            {
                erros.Add($"Código/documento do favorecido não foi informado para o favorecido com inscrição nº {DadosComplementares.Favorecido.Inscricao.Numero}");
            }
        }
    }
}
