/*
 * Requires a dependent name, adding a critica with servidor data when NomeDependente is missing,
 * and then forwards the row to the base node.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class NomeDependenteNode : CriticaNode<DependenteDominio>
    {
        public NomeDependenteNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {

            // Null, empty and whitespace-only names fail here. A name that has text with
            // surrounding spaces passes.
            if (string.IsNullOrWhiteSpace(item.NomeDependente))
            {
                string msgErro = $"Campo \"Nome do dependente\" é obrigatório. {CriticasUtils.ObtemStringDadosServidorCriticaDependente(item)}";
                base.AdicionaCritica(msgErro,"",true);
            }
            base.Processar(item, linha);
        }
    }
}
