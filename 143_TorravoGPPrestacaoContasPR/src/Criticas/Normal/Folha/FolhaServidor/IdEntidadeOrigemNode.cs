/*
 * Checks that the origin entity code of a server record lies between 1 and 999999999 inclusive. A
 * value outside that range adds one critique, and the base Processar is then called.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class IdEntidadeOrigemNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public IdEntidadeOrigemNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaServidorDominio item, int linha)
        {
            //Código da Entidade
            if (item.IdEntidadeOrigem <= 0)
            {
                var critica = $"Linha = {linha} O campo \"Código da Entidade de Origem\" informado não pode ser menor ou igual a zero. (Servidor de CPF = {item.NrCpf})";
                AdicionaCritica(critica);
            }
            // The two bounds are tested separately but cannot both hold, so at most one critique
            // is added. For example, 0 trips only the first test, 1000000000 only this one, and
            // 999999999 passes both.
            if (item.IdEntidadeOrigem > 999999999)
            {
                var critica = $"Linha = {linha} O campo \"Código da Entidade de Origem\" informado não pode ser maior que 999999999. (Servidor de CPF = {item.NrCpf})";
                AdicionaCritica(critica);
            }
            base.Processar(item, linha);
        }
    }
}
