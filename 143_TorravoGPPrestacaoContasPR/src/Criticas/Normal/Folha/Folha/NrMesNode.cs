/*
 * Accepts a Folha month only in 1 to 12, adding a line-numbered critique otherwise, then calls
 * base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.Folha
{
    public class NrMesNode : CriticaNode<FolhaDominio>
    {
        public NrMesNode(IList<CamposCritica> criticas)
            : base("Folha", criticas) { }

        public override void Processar(FolhaDominio item, int linha)
        {
            // Both ends are inclusive: 1 and 12 pass, while 0 and 13 each give one critique.
            if (item.NrMes < 1 || item.NrMes > 12)
            {
                var erro = string.Format("Linha = {0} O campo \"Mês de Geração da Folha\" informado não pode ser menor que 1 ou maior que 12.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
