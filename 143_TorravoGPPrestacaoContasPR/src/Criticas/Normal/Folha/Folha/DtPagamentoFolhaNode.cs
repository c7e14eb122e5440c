/*
 * Flags a Folha record whose payment date is exactly DateTime.MinValue or DateTime.MaxValue, then
 * hands it on through base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.Folha
{
    public class DtPagamentoFolhaNode : CriticaNode<FolhaDominio>
    {
        public DtPagamentoFolhaNode(IList<CamposCritica> criticas)
            : base("Folha", criticas) { }

        public override void Processar(FolhaDominio item, int linha)
        {
            // No DateTime lies below MinValue or above MaxValue, so only the two extremes are
            // caught, such as a default(DateTime) that was never set; any other date passes.
            if (item.DtPagamentoFolha <= DateTime.MinValue || item.DtPagamentoFolha >= DateTime.MaxValue)
            {
                var erro = string.Format("Linha = {0} O campo \"Data de Pagamento da Folha\" é inválido.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
