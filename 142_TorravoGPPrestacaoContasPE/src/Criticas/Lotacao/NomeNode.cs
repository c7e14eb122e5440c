/*
 * Checks the Lotação name for presence and for a 255-character limit, adding a critique for each
 * rule that fails before calling base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Lotacao
{
    public class NomeNode : CriticaNode<LotacaoDominio>
    {
        public NomeNode(IList<CamposCritica> criticas)
            : base("Lotação", criticas)
        {
        }

        public override void Processar(LotacaoDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.Nome))
            {
                string descricao = string.Format("\"Nomenclatura da Lotação\" está em branco. Campo Obrigatório. {0}",
                                                    CriticasUtils.ObtemStringDadosCriticaLotacao(item));
                base.AdicionaCritica(descricao, "", true);
            }
            // This test uses IsNullOrEmpty, not IsNullOrWhiteSpace. A name of 300 spaces therefore
            // gets both the blank and the length critiques, while a 256-letter name gets only the
            // length one; exactly 255 characters passes.
            if (!string.IsNullOrEmpty(item.Nome) && item.Nome.Length > 255)
            {
                string descricao = string.Format("\"Nomenclatura da Lotação\" não pode ter mais de 255 caracteres. {0}",
                                                 CriticasUtils.ObtemStringDadosCriticaLotacao(item));
                base.AdicionaCritica(descricao, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
