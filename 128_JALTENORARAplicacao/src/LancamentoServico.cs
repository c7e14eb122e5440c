/*
 * Runs a debt lookup with a fixed cutoff date when a bimester starts in January 2020, and does
 * nothing more otherwise.
 */
using System;
using JALTENOR.AR.DAL;

namespace JALTENOR.AR.Aplicacao
{
    public class LancamentoServico
    {
        public void PrepararDebitosSituacaoEm(Bimestre bimestre)
        {
            LancamentoDAO lancamentoDAO = new LancamentoDAO();

            // Month and year are both checked, so January of any other year skips the lookup.
            if (bimestre.DataInicial.Month == 1 && bimestre.DataInicial.Year == 2020) //'janeiro de 2020'
            {
                lancamentoDAO.ObterDebitoSituacaoEm(new DateTime(2019, 12, 31));
            }
        }
    }
}
