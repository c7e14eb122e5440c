/*
 * Range-checks IdEntidadeOrigem for every movement type; values must lie from 1 through 999999999.
 * The two ifs cannot both be true, so an item gets at most one critique here. The item then always
 * reaches base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class IdEntidadeOrigemNode : CriticaNode<MovimentacaoDominio>
    {
        public IdEntidadeOrigemNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            if (item.IdEntidadeOrigem <= 0)
            {
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Código da Entidade de Origem\" informado não pode ser menor ou igual a zero.",
                    linha);
                base.AdicionaCritica(nomeCritica);
            }

            // Example: 1000000000 fails here while 999999999 passes; 0 or -5 are reported by the
            // check above instead.
            if (item.IdEntidadeOrigem > 999999999)
            {
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Código da Entidade de Origem\" informado não pode ser maior que 999999999.",
                    linha);
                base.AdicionaCritica(nomeCritica);
            }

            base.Processar(item, linha);
        }
    }
}
