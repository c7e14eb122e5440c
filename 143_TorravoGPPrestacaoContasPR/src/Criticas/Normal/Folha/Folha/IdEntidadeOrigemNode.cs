/*
 * Checks that a Folha record's Código da Entidade de Origem lies between 1 and 999999999,
 * recording a line-numbered critique otherwise, then calls base.Processar whether or not a
 * critique was added. It is the head node that FolhaChainFactory builds.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.Folha
{
    public class IdEntidadeOrigemNode : CriticaNode<FolhaDominio>
    {
        public IdEntidadeOrigemNode(IList<CamposCritica> criticas)
            : base("Folha", criticas) { }

        public override void Processar(FolhaDominio item, int linha)
        {
            if (item.IdEntidadeOrigem <= 0)
            {
                var erro = string.Format("Linha = {0} O campo \"Código da Entidade de Origem\" informado não pode ser menor ou igual a zero.", linha);
                base.AdicionaCritica(erro);
            }
            // The two bounds exclude each other, so a value gets at most one critique: -5 trips
            // the first check, 1000000000 the second.
            if (item.IdEntidadeOrigem > 999999999)
            {
                var erro = string.Format("Linha = {0} O campo \"Código da Entidade de Origem\" informado não pode ser maior que 999999999.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
