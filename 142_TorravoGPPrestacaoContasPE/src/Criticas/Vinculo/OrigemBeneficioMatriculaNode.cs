/*
 * Requires the matrícula of the originating servidor on vínculo records whose type is
 * PensionistaPrevidenciario. The presence check is made only for that type.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class OrigemBeneficioMatriculaNode : CriticaNode<VinculoDominio>
    {
        public OrigemBeneficioMatriculaNode(IList<CamposCritica> criticas)
            : base("Vínculo", criticas)
        {
        }

        public override void Processar(VinculoDominio item, int linha)
        {
            if (item.TipoVinculo == Enums.TipoVinculoPE.PensionistaPrevidenciario)
            {
                // Null, empty or whitespace-only counts as missing. Only the value's presence is
                // checked here, not its format.
                if (string.IsNullOrWhiteSpace(item.OrigemBeneficioMatricula))
                {
                    var mensagem = string.Format("O campo \"Matricula do servidor que originou o beneficio\" é Obrigatório para o tipo de Vínculo \"3 - Pensionista Previdenciário\". {0}", CriticasUtils.ObtemStringDadosServidorCriticaVinculo(item));
                    this.AdicionaCritica(mensagem, "", true);
                }

                base.Processar(item, linha);
            }
        }
    }
}
