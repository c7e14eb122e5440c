/*
 * Lists absence-history rows for one registration and contract sequence through the generic
 * repository's Find, which gets a filter condition and an anonymous object whose property names
 * fill the @cdMat and @sqCont placeholders.
 */
using System.Collections.Generic;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.eSocial.DAL.GP
{
    public class DAOHistoricoAfastamento : RepositorioGenerico<HistoricoAfastamento>
    {
        private readonly BancoGP BancoGP;

        public DAOHistoricoAfastamento(BancoGP bancoGP) : base(bancoGP)
        {
            BancoGP = bancoGP;
        }

        public IEnumerable<HistoricoAfastamento> GetByMatricula(int cdMatricula, int sqContrato)
        {
            return Find(
                "CdMatricula = @cdMat AND SqContrato = @sqCont ",
                new { cdMat = cdMatricula, sqCont = sqContrato });
        }
    }
}
