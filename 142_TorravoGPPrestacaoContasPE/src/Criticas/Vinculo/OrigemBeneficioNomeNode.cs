/*
 * Requires the name of the originating servidor on vínculo records whose type is
 * PensionistaPrevidenciario. The presence check is made only for that type.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class OrigemBeneficioNomeNode : CriticaNode<VinculoDominio>
    {
        public OrigemBeneficioNomeNode(IList<CamposCritica> criticas)
            : base("Vínculo", criticas)
        {
        }

        public override void Processar(VinculoDominio item, int linha)
        {
            if (item.TipoVinculo == Enums.TipoVinculoPE.PensionistaPrevidenciario)
            {
                // Null, empty or whitespace-only counts as missing. Only the value's presence is
                // checked here, not its content.
                if (string.IsNullOrWhiteSpace(item.OrigemBeneficioNome))
                {
                    var mensagem = string.Format("O campo \"Nome do servidor que originou o beneficio\" é obrigatório para o tipo de Vínculo \"3 - Pensionista Previdenciário\". {0}", CriticasUtils.ObtemStringDadosServidorCriticaVinculo(item));
                    this.AdicionaCritica(mensagem, "", true);
                }

                base.Processar(item, linha);
            }
        }
    }
}
