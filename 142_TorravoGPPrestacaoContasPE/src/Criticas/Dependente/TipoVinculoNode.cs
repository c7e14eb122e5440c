/*
 * Checks the dependent row's tipo de vínculo against Enums.TipoVinculoPE. When the value is not
 * accepted, it records a critica that quotes the value and gives the SAGRES De-Para path for
 * vínculo, then forwards the row to the base node in all cases.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    public class TipoVinculoNode : CriticaNode<DependenteDominio>
    {
        public TipoVinculoNode(IList<CamposCritica> criticas) : base("Dependente", criticas) { }

        public override void Processar(DependenteDominio item, int linha)
        {

            // The third argument is false here, unlike the true used in RelacaoParentescoNode's
            // check.
            if (!Enums.ValorExisteNoEnum(item.TipoVinculo, typeof(Enums.TipoVinculoPE), false))
            {
                string msgErro = $"Foi informado \"{item.TipoVinculo}\" para o campo \"Tipo de vínculo público\", este é um valor inválido, verifique o vínculo entre a Tabela De-Para com SAGRES. {CriticasUtils.ObtemStringDadosServidorCriticaDependenteMatricula(item)}";
                base.AdicionaCritica(msgErro, "SAGRES>De-Para>Tipo de Vínculo",true);
            }
            base.Processar(item, linha);
        }
    }
}
