/*
 * Flags a Lotação record whose code is null, empty or only whitespace, then passes it on through
 * base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Lotacao
{
    public class LotacaoCodigoNode : CriticaNode<LotacaoDominio>
    {
        public LotacaoCodigoNode(IList<CamposCritica> criticas)
            : base("Lotação", criticas)
        {
        }

        public override void Processar(LotacaoDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.LotacaoCodigo))
            {
                // The message ends with the CriticasUtils summary of the record, so the critique
                // names which Lotação it concerns.
                string descricao = string.Format("\"Código de identificação da Lotação\" está em branco. Campo Obrigatório. {0}",
                                                 CriticasUtils.ObtemStringDadosCriticaLotacao(item));
                base.AdicionaCritica(descricao, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
