/*
 * Lists concession-period rows for one registration and contract sequence by handing the
 * repository's Find a filter on CdMatricula and SqContrato, with values bound through the @cdMat
 * and @sqCont names.
 */
using System.Collections.Generic;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.eSocial.DAL.GP
{
    public class DAOPeriodoConcessao : RepositorioGenerico<PeriodoConcessao>
    {
        private readonly BancoGP BancoGP;

        public DAOPeriodoConcessao(BancoGP bancoGP) : base(bancoGP)
        {
            BancoGP = bancoGP;
        }

        public IEnumerable<PeriodoConcessao> GetByMatricula(int cdMatricula, int sqContrato)
        {
            return Find(
                "CdMatricula = @cdMat AND SqContrato = @sqCont ",
                new { cdMat = cdMatricula, sqCont = sqContrato });
        }
    }
}
