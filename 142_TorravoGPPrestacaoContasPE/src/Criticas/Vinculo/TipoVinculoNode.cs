/*
 * Rejects vínculo records whose TipoVinculo is not a member of Enums.TipoVinculoPE, quoting the
 * received value in the message. It then calls base.Processar.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class TipoVinculoNode : CriticaNode<VinculoDominio>
    {
        public TipoVinculoNode(IList<CamposCritica> criticas)
            : base("Vínculo", criticas)
        {
        }

        public override void Processar(VinculoDominio item, int linha)
        {
			// This call passes false as the last argument, where the other enum checks here pass
			// true. The critique points to the SAGRES De-Para vínculo table.
			if(!Enums.ValorExisteNoEnum(item.TipoVinculo, typeof (Enums.TipoVinculoPE), false))
			{
				// {0} is the received TipoVinculo, and {1} is the servidor data string.
				var mensagem = string.Format("Foi informado \"{0}\" para o campo \"Tipo de vínculo público\", este é um valor inválido. {1}", item.TipoVinculo, CriticasUtils.ObtemStringDadosServidorCriticaVinculo(item));
				this.AdicionaCritica(mensagem, "SAGRES>De-Para>Tipo de Vínculo", true);
			}
									
			base.Processar(item, linha);
        }
    }
}
