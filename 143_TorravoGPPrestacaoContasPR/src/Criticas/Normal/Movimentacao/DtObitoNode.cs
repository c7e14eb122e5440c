/*
 * Validates DtObito for Falecimento movements only: the date must pass Data.EhDataValida and must
 * not fall before the dataTCE bound of 01/01/2010. The two checks are separate ifs, so neither
 * stops the other from adding its critique. The item then always goes on to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao
{
    public class DtObitoNode : CriticaNode<MovimentacaoDominio>
    {
        /// <summary>
        /// Lower bound for the death date, used only by the second check. The message text repeats
        /// 01/01/2010, so the two must change together.
        /// </summary>
        DateTime dataTCE = new DateTime(2010, 1, 1);
        public DtObitoNode(IList<CamposCritica> criticas)
            :base("Movimentacao",criticas){}
        public override void Processar(MovimentacaoDominio item, int linha)
        {
            if (!Data.EhDataValida(item.DtObito) && (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Falecimento))
            {
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Data Óbito \" do Funcionário \"" + item.NmServidor + "\" é obrigatório para movimentações do tipo Falecimento.",
                    linha);
                base.AdicionaCritica(nomeCritica);
            }
            if (Data.PrimeiraDataEhMaior(dataTCE, item.DtObito) && (item.IdTipoMovimentacaoFuncional == TipoMovimentacao.Falecimento))
            {
                string nomeCritica = string.Format(
                    "Linha = {0} " +
                    "O campo \"Data Óbito \" do Funcionário \"" + item.NmServidor + "\"  deve ser superior a 01/01/2010.", 
                    linha);
                base.AdicionaCritica(nomeCritica);
            }

            base.Processar(item, linha);
        }
    }
}
