/*
 * Rejects a Folha year outside 1 to 9999 with a single line-numbered critique, then continues
 * through base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.Folha
{
    public class NrAnoNode : CriticaNode<FolhaDominio>
    {
        public NrAnoNode(IList<CamposCritica> criticas)
            : base("Folha", criticas) { }

        public override void Processar(FolhaDominio item, int linha)
        {
            // Zero and negative years fail the first test and 10000 fails the second, while 1 and
            // 9999 both pass.
            if (item.NrAno <= 0 || item.NrAno > 9999)
            {
                var erro = string.Format("Linha = {0} O campo \"Ano de Geração da Folha\" informado não pode ser menor que 0 ou maior que 9999.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
