/*
 * Rejects an inscrito record whose Código da Entidade de Origem is zero or negative with a
 * line-numbered critique, then calls base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public class CodigoEntidadeOrigemNode : CriticaNode<InscritosDominio>
    {
        public CodigoEntidadeOrigemNode(IList<CamposCritica> criticas)
            : base("Inscritos", criticas) { }

        public override void Processar(InscritosDominio item, int linha)
        {
            // Unlike the Folha entity check, there is no upper bound here, so any positive value
            // passes.
            if (item.CodigoEntidadeOrigem <= 0)
            {
                var erro = string.Format("Linha = {0} Valor do campo \"Código da Entidade de Origem\" não pode ser menor ou igual a zero.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
