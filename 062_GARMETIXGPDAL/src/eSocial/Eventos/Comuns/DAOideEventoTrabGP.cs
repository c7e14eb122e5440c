/*
 * Builds the worker-event identification by copying the emission process, environment and version
 * from DAOIdeEventoGP. Each event is then marked as an original submission with an empty receipt
 * number.
 */
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.GP.DAL.eSocial.Eventos.Comuns
{
    public class DAOideEventoTrabGP : IDAOIdeEventoTrab
    {
        protected readonly IConexoesGP Conexoes;

        public DAOideEventoTrabGP(IConexoesGP conexoes)
        {
            this.Conexoes = conexoes;
        }
        public ITIdeEveTrab ObterDadosIdeEventoTrab(int cdEmpresa)
        {

            TIdeEveTrab evento = new TIdeEveTrab();
            // This instance is discarded when the result of ObterDadosIdeEvento replaces it below.
            ITIdeCadastro idecadastro = new TIdeCadastro();
            DAOIdeEventoGP daoIdeEventoGP = new DAOIdeEventoGP(Conexoes);
            idecadastro = daoIdeEventoGP.ObterDadosIdeEvento(cdEmpresa);
            evento.procEmi = idecadastro.procEmi;
            evento.tpAmb = idecadastro.tpAmb;
            evento.verProc = idecadastro.verProc;
            //Padrão é original
            evento.indRetif = (int)GARMETIX.eSocial.Layouts.Comuns.Enumeradores.EnumTipoRetificacao.TipoRetificacaoOriginal;
            evento.nrRecibo = string.Empty;
            return evento;
        }
    }

}
