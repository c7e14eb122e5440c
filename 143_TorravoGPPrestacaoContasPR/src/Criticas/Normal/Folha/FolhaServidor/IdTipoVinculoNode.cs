/*
 * Requires a valid TipoDeVinculo value on a server record unless the active type is Estagiario.
 * Both conditions must fail for a critique: a valid vínculo passes whatever the active type, and
 * an estagiário passes whatever the vínculo.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class IdTipoVinculoNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public IdTipoVinculoNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaServidorDominio item, int linha)
        {
            //Checa se o tipo de vinculo
            if (!Dominio.Enums.ValorExisteNoEnum(item.IdTipoVinculo, typeof(TipoDeVinculo)) &&
                item.IdTipoAtivo != TipoDeAtivo.Estagiario)
            {
                // IdTipoAtivoNode overwrites IdTipoAtivo with zero for servers that are not Ativo.
                // So the result of the Estagiario exemption here can depend on whether that node
                // processed the item first.
                var critica = $"Linha = {linha} A \"Identificação do Vínculo Previdenciário\" deve ser informado para servidores com Tipo Ativo diferente de estagiário (10). (Servidor de CPF = {item.NrCpf})";
                AdicionaCritica(critica);
            }
            base.Processar(item, linha);
        }
    }
}
