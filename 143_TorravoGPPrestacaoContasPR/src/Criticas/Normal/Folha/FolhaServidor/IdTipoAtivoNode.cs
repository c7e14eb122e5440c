using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class IdTipoAtivoNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public IdTipoAtivoNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaServidorDominio item, int linha)
        {
            //Se: Identificação do Tipo de Situação do Servidor = { Ativo }
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Ativo)
            {
                //Verifica se existe no Dominio
                if (!Dominio.Enums.ValorExisteNoEnum(item.IdTipoAtivo, typeof(TipoDeAtivo)))
                {
                    // An undefined tipo ativo is reported only for Ativo servants. Other
                    // situations are never rejected here, whatever they send.
                    var critica = $"Linha = {linha} Foi informado \"{item.IdTipoAtivo}\" para o campo \"Identificação do Tipo de Servidor Ativo\", este é um valor inválido. (Servidor de CPF = {item.NrCpf})";
                    AdicionaCritica(critica);
                }
            }
            else
            {
                //Se não for ignora
                item.IdTipoAtivo = (TipoDeAtivo)0;
            }
            // The base call runs after the reset, so anything downstream sees the modified value.
            base.Processar(item, linha);
        }
    }
}
