/*
 * Records a critique when the address UF of a Servidor record is null, empty or whitespace. Any
 * non-blank text is accepted as given, without checking it against a list of states.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class EnderecoUFNode : CriticaNode<ServidorDominio>
    {
        public EnderecoUFNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (string.IsNullOrWhiteSpace(item.EnderecoUF))
            {
                string descricao = string.Format("Campo \"UF do Endereço\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                base.AdicionaCritica(descricao, "", true);
            }
            base.Processar(item, linha);
        }
    }
}
