/*
 * Supplies the transmitter identification from the first certificate queue record in the extractor
 * database. A record counts only if it names an outorgado.
 */
using System.Linq;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;

namespace GARMETIX.GP.DAL.eSocial.Eventos.Comuns
{
    public class DAOIdeTransmissorGP : IDAOIdeTransmissor
    {
        public FilaCertificadoRepositorio daoFilaCertificado { get; set; }

        public DAOIdeTransmissorGP()
        {
            // The repository is built from the static factory's extractor bank rather than passed
            // in, so every instance uses that same source.
            daoFilaCertificado = new FilaCertificadoRepositorio(ConnectionFactory.ConexoesExtrator.BancoExtrator);
        }

        public ITTransmissor ObterDadosIdeTransmissor()
        {
            ITTransmissor itTransmissor = null;
            // Loads every queue record into a list and keeps only the first one.
            var _itemTransmissorModel = daoFilaCertificado.GetAll().ToList().FirstOrDefault();
            // Returns null when there is no record or Nm_Outorgado is empty, so callers must
            // handle a null transmitter.
            if (_itemTransmissorModel != null && !string.IsNullOrEmpty(_itemTransmissorModel.Nm_Outorgado))
            {
                itTransmissor = new TTransmissor();
                itTransmissor.tpInsc = _itemTransmissorModel.Tp_Inscricao;
                itTransmissor.nrInsc = _itemTransmissorModel.Nr_Inscricao;
            }
            return itTransmissor;
        }
    }
}
