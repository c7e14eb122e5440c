/*
 * Rejects a Folha record whose Código de Controle do Tipo de Folha falls outside 1 to 999999999,
 * adding a critique tagged with the line number, then passes the record on through base.Processar
 * whether or not a critique was added.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.Folha
{
    public class CdControleTipoFolhaNode : CriticaNode<FolhaDominio>
    {
        public CdControleTipoFolhaNode(IList<CamposCritica> criticas)
            : base("Folha", criticas) { }

        public override void Processar(FolhaDominio item, int linha)
        {
            if (item.CdControleTipoFolha <= 0)
            {
                var erro = string.Format("Linha = {0} O campo \"Código de Controle do Tipo de Folha\" informado não pode ser menor ou igual a zero.", linha);
                base.AdicionaCritica(erro);
            }

            // The two checks cannot both fire: 0 trips only the first, 1000000000 only the second,
            // and 999999999 passes both.
            if (item.CdControleTipoFolha > 999999999)
            {
                var erro = string.Format("Linha = {0} O campo \"Código de Controle do Tipo de Folha\" informado não pode ser maior que 999999999.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
