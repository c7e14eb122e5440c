using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class CdControleFuncaoNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public CdControleFuncaoNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaServidorDominio item, int linha)
        {
            //Se: Identificação do Tipo de Situação do Servidor = { Ativo } e
            //    Tipo Ativo diferente de { Recepcionado de outra entidade }
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Ativo &&
                item.IdTipoAtivo != TipoDeAtivo.RecepcionadoDeOutraEntidade)
            {
                //O campo torna-se obrigatório
                if (item.CdControleFuncao < 0 || item.CdControleFuncao > 9999999999)
                {
                    // The accepted range is 0 to 9999999999 inclusive, ten digits. Zero passes
                    // here even though the field is described above as required.
                    var critica = $"Linha = {linha} Foi informado \"{item.CdControleFuncao}\" para o campo \"Código de Controle da Função Utilizada pela Entidade\", este é um valor inválido. (Servidor de CPF = {item.NrCpf})";
                    // Only Ativo servants not received from another entity reach this check.
                    // Everyone else may send any value.
                    AdicionaCritica(critica);
                }
            }
            // The base call runs on every path.
            base.Processar(item, linha);
        }
    }
}
