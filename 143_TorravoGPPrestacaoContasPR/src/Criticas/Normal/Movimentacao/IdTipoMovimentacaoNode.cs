/*
 * Checks that IdTipoMovimentacaoFuncional is set and fits the employee's IdTipoSituacaoServidor.
 * Nenhum is rejected outright. Cancelamento_ReversaoInativacao requires an Inativo employee, and a
 * group of cession, reception, availability, leave and inactivation types requires an Ativo one.
 * CancelamentoPensao requires a Pensionista, while AlterarCargo_Emprego_FuncaoIndividual,
 * Exoneracao and Demissao allow Ativo or Inativo. The checks are independent ifs, but each type
 * falls into at most one group, so an item yields at most one critique here. The item then always
 * goes to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class IdTipoMovimentacaoNode : CriticaNode<MovimentacaoDominio>
    {
        public IdTipoMovimentacaoNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            // Nenhum on the type is reported here, and none of the later checks fires for it.
            if (item.IdTipoMovimentacaoFuncional == Dominio.ENUMSHistFunc.TipoMovimentacao.Nenhum) 
            {
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Tipo Movimentação Servidor\" do Funcionário \"" + item.NmServidor + "\" não se refere à um valor válido.",
                    linha);
                base.AdicionaCritica(nomeCritica);
            }

            // Any situation other than Inativo fails, including Ativo, Pensionista and Nenhum. For
            // example, an Ativo employee with this type gets the critique.
            if ((item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Cancelamento_ReversaoInativacao) && (item.IdTipoSituacaoServidor != Dominio.ENUMSHistFunc.TipoDeSituacaoServidor.Inativo))
            {
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Tipo Movimentação\" do Funcionário \"" + item.NmServidor + "\" não pode ser do tipo Cancelamento/Reversão de inativação para servidores Ativos.",
                    linha);
                base.AdicionaCritica(nomeCritica);
            }
            // These nine types require an Ativo employee. For example, an Inativacao row for an
            // Inativo employee is reported, while the same row for an Ativo one passes.
            if ((TipoMovimentacao.Cessao == item.IdTipoMovimentacaoFuncional
                || TipoMovimentacao.FimCessao == item.IdTipoMovimentacaoFuncional 
                || TipoMovimentacao.Recepcao == item.IdTipoMovimentacaoFuncional
                || TipoMovimentacao.FimRecepcao == item.IdTipoMovimentacaoFuncional
                || TipoMovimentacao.Disponibilidade == item.IdTipoMovimentacaoFuncional 
                || TipoMovimentacao.Aproveitamento == item.IdTipoMovimentacaoFuncional
                || TipoMovimentacao.InicioLicencaSemVencimentos == item.IdTipoMovimentacaoFuncional
                || TipoMovimentacao.FimLicencaSemVencimentos == item.IdTipoMovimentacaoFuncional
                || TipoMovimentacao.Inativacao == item.IdTipoMovimentacaoFuncional)
                && item.IdTipoSituacaoServidor != Dominio.ENUMSHistFunc.TipoDeSituacaoServidor.Ativo)
            {
                string movimentos = "Cessão,Recepção,fim da recepção, disponibilidade, aproveitamento, inicio da licença sem vencimentos, fim da licença  sem vencimentos, inativação.";
                string nomeCritica = string.Format(
                "Linha = {0} " +
                "O campo \"Tipo Movimentação\" do Funcionário \"" + item.NmServidor + "\" é obrigatório para as movimentações {1} para servidores ativos.",
                    linha, movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            // Only a Pensionista may carry CancelamentoPensao; an Ativo or Inativo employee with
            // this type gets the critique.
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.CancelamentoPensao && item.IdTipoSituacaoServidor != Dominio.ENUMSHistFunc.TipoDeSituacaoServidor.Pensionista)
            {
                string nomeCritica = string.Format(
                "Linha = {0} " +
                "O campo \"Tipo Movimentação\" do Funcionário \"" + item.NmServidor + "\" com o tipo de movimento Cancelamento de pensão somente pode ser informado para servidor Pensionista.",
                    linha);
                base.AdicionaCritica(nomeCritica);
            }
            // The outer test excludes Ativo and the inner one excludes Inativo, so a critique
            // appears only when the situation is neither. An Inativo employee with Demissao
            // passes, while a Pensionista with Exoneracao is reported.
            if (
                (TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual == item.IdTipoMovimentacaoFuncional
                || TipoMovimentacao.Exoneracao == item.IdTipoMovimentacaoFuncional
                || TipoMovimentacao.Demissao == item.IdTipoMovimentacaoFuncional)
                && item.IdTipoSituacaoServidor != Dominio.ENUMSHistFunc.TipoDeSituacaoServidor.Ativo)
            {
                if ((TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual == item.IdTipoMovimentacaoFuncional || TipoMovimentacao.Exoneracao == item.IdTipoMovimentacaoFuncional || TipoMovimentacao.Demissao == item.IdTipoMovimentacaoFuncional)
                && item.IdTipoSituacaoServidor != Dominio.ENUMSHistFunc.TipoDeSituacaoServidor.Inativo)
                {
                    string movimentos = "Alterar cargo/emprego/Função Individual, Exoneração, Demissão";
                    string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Tipo Movimentação\" do Funcionário \"" + item.NmServidor + "\" com as movimentações do tipo {1} somente podem ser informados para servidores Ativoes ou Inativos.",
                        linha, movimentos);
                    base.AdicionaCritica(nomeCritica);
                }
            }
            // Reached after every check, whatever was recorded.
            base.Processar(item, linha);
        }
    }
}
