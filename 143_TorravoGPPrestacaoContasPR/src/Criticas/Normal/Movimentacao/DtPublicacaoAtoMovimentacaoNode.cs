/*
 * Applies type-dependent rules to DtPublicacaoAtoMovimentacao, plus one rule on NrAtoMovimentacao.
 * The date is required unless the type is AlterarCargo_Emprego_FuncaoIndividual, Falecimento or
 * Exoneracao. Cessao and Recepcao then get a 01/01/1900 lower bound. Other non-exempt types get a
 * 01/01/2010 lower bound or, failing that, the current date as an upper bound. All messages key
 * the employee by matricula/contrato, and the item always ends at base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class DtPublicacaoAtoMovimentacaoNode : CriticaNode<MovimentacaoDominio>
    {
        public DtPublicacaoAtoMovimentacaoNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}

        public override void Processar(MovimentacaoDominio item, int linha)
        {
            // True for every type outside the three exempt ones. It gates the required-date check
            // and the 2010 bound, and is reassigned further down with a different meaning.
            bool eDiferenteDeMovversao = !(item.IdTipoMovimentacaoFuncional == TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual) 
                && !(item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Falecimento) && !(item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Exoneracao);
            string movimentos = "Cargo/Emprego/Função Individual, Falecimento";
            // An item whose date equals DateTime.MinValue gets this critique when its type is not
            // exempt. The bound checks below still run afterwards.
            if (eDiferenteDeMovversao && item.DtPublicacaoAtoMovimentacao == DateTime.MinValue)
            {
                string nomeCritica = string.Format(
                       "{0} O campo \"Data Publicação Ato Movimentação\"" + item.IdTipoMovimentacaoFuncional.ToString() + " do Funcionário \"" + item.NmServidor + "\" é obrigatório , exceto para as  movimentações {1}.",
                    (item.cdMatricula.ToString() + "/" + item.sqContrato.ToString()), movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            
            if (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Cessao || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Recepcao)
            {
                if (Data.PrimeiraDataEhMaior(new DateTime(1900, 1, 1), item.DtPublicacaoAtoMovimentacao))
                {
                    string nomeCritica = string.Format(
                       "{0} O campo \"Data Publicação Ato Movimentação\"" + item.IdTipoMovimentacaoFuncional.ToString() + " do Funcionário \"" + item.NmServidor + "\" deve ser superior a 01/01/1900.",
                    (item.cdMatricula.ToString() + "/" + item.sqContrato.ToString()));
                    base.AdicionaCritica(nomeCritica);
                }
            }
            else
            {
                // The 2010 lower bound and the current-date upper bound are an if/else-if pair, so
                // at most one of them fires. Exempt types skip the lower bound but still reach the
                // upper-bound test.
                if (eDiferenteDeMovversao && (Data.PrimeiraDataEhMaior(new DateTime(2010, 1, 1), item.DtPublicacaoAtoMovimentacao)))
                {
                    string nomeCritica = string.Format(
                       "{0} O campo \"Data Publicação Ato Movimentação\"" + item.IdTipoMovimentacaoFuncional.ToString() + " do Funcionário \"" + item.NmServidor + "\" deve ser superior a 01/01/2010.",
                    (item.cdMatricula.ToString() + "/" + item.sqContrato.ToString()));
                    base.AdicionaCritica(nomeCritica);
                }
                else if (!Data.EhMenorOuIgualDataAtual(item.DtPublicacaoAtoMovimentacao))
                {
                    string nomeCritica = string.Format(
                     "{0} O campo \"Data Publicação Ato Movimentação\"" + item.IdTipoMovimentacaoFuncional.ToString() + " do Funcionário \"" + item.NmServidor + "\" deveser  menor ou igual ao ano atual.",
                    (item.cdMatricula.ToString() + "/" + item.sqContrato.ToString()));
                    base.AdicionaCritica(nomeCritica);
                }
            }
            // From here the flag is true only for AlterarCargo_Emprego_FuncaoIndividual and
            // Falecimento, which reverses its earlier sense. The exception is Exoneracao, which is
            // false in both senses.
            eDiferenteDeMovversao = item.IdTipoMovimentacaoFuncional == TipoMovimentacao.AlterarCargo_Emprego_FuncaoIndividual 
                || item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Falecimento;
            if (eDiferenteDeMovversao && item.NrAtoMovimentacao != string.Empty)
            {
                movimentos = "Alterar cargo/emprego/função individual, Falecimento";
                string nomeCritica = string.Format(
                       "{0} O campo \"Data Publicação Ato Movimentação\"" + item.IdTipoMovimentacaoFuncional.ToString() + " do Funcionário \"" + item.NmServidor + "\" não deve ser informado para as  movimentações {1}.",
                    (item.cdMatricula.ToString() + "/" + item.sqContrato.ToString()), movimentos);
                base.AdicionaCritica(nomeCritica);
            }
            base.Processar(item, linha);
        }
    }
}
