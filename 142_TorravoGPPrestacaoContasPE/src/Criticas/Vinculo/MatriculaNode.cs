/*
 * Requires a matrícula on each vínculo record, then passes the record on to base.Processar.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class MatriculaNode : CriticaNode<VinculoDominio>
    {
        public MatriculaNode(IList<CamposCritica> criticas)
            : base("Vínculo", criticas)
        {
        }

        public override void Processar(VinculoDominio item, int linha)
        {
            // Null, empty and whitespace-only values all count as missing and produce one blocking
            // critique.
            if (string.IsNullOrWhiteSpace(item.cdMatricula))
            {
                string mensagem = string.Format("O campo \"Matrícula\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosServidorCriticaVinculo(item));
                this.AdicionaCritica(mensagem, "", true);
            }

            base.Processar(item, linha);
        }
    }
}
