using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class NmFuncaoNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public NmFuncaoNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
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
                if (string.IsNullOrEmpty(item.NmFuncao))
                {
                    // The función is required only when the servant is Ativo and not
                    // RecepcionadoDeOutraEntidade. Any other combination skips both checks.
                    var critica = $"Linha = {linha} O campo \"Nome da Função\" é obrigatório para servidor ativo (exceto para servidor recepcionado de outra entidade). (Servidor de CPF = {item.NrCpf})";
                    AdicionaCritica(critica);
                }

                // Unlike DsLotacao, the length limit sits inside the Ativo condition. A long
                // NmFuncao sent for an inactive or received servant is therefore not rejected.
                if (!string.IsNullOrEmpty(item.NmFuncao) && item.NmFuncao.Length > 100)
                {
                    var critica = $"Linha = {linha} Foi informado \"{item.NmFuncao}\" para o campo \"Nome da Função\". Este campo não pode ter mais de 100 caracteres. (Servidor de CPF = {item.NrCpf})";
                    AdicionaCritica(critica);
                }

            }
            // The base call runs whatever the condition decided.
            base.Processar(item, linha);
        }
    }
}
