/*
 * Checks that the dependent's relationship value belongs to Enums.TipoRelacaoParentescoPE. If it
 * does not, the node records a critica that quotes the bad value and points to the SAGRES De-Para
 * screen for parentesco, then forwards the row either way.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class RelacaoParentescoNode : CriticaNode<DependenteDominio>
    {
        public RelacaoParentescoNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {
            // This passes true as the third argument, while TipoVinculoNode passes false for its
            // own enum check; keep that difference in mind when editing either node.
            if (!Enums.ValorExisteNoEnum(item.RelacaoParentesco, typeof(Enums.TipoRelacaoParentescoPE), true))
            {
                string msgErro = $"Foi informado {item.RelacaoParentesco} para o campo \"Relação de parentesco com o servidor\". Este é um valor inválido, verifique o vínculo entre a Tabela De-Para com SAGRES. {CriticasUtils.ObtemStringDadosServidorCriticaDependente(item)}";
                base.AdicionaCritica(msgErro, "SAGRES>De-Para>Grau de Parentesco",true);
            }
            base.Processar(item, linha);
        }
    }
}
