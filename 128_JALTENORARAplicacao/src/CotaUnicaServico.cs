using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;
using JALTENOR.AR.DAL;


namespace JALTENOR.AR.Aplicacao
{
    public class CotaUnicaServico
    {
        /// <summary>
        /// Gera a procedure de cota única com os dados de 01/01/2013 até o fim do bimestre.
        /// </summary>
        /// <param name="bimestre">Bimestre cuja data final limita o período.</param>
        public void PrepararCotaUnica(Bimestre bimestre)
        {
            CotaUnicaDAO dal = new CotaUnicaDAO();
            // The period always starts at 1 January 2013 whatever the bimestre; only the end date
            // follows bimestre.DataFinal, so a null bimestre throws here.
            dal.GerarProcedureCotaUnica(new System.DateTime(2013, 1, 1), bimestre.DataFinal);
        }
    }
}
