using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.DAL.DAOEventos.Comuns
{
    /// <summary>
    /// Providers of the blocks that every event carries (event id, employer, transmitter and the
    /// event header), implemented per system: GP in this part, CP's REINF events in 048.
    /// </summary>
    public interface IDAOId
    {
        string ObterId(int cdEmpresa);
    }

    public interface IDAOIdeEmpregador
    {
        ITEmpregador ObterDadosIdeEmpregador(int cdEmpresa);
    }

    public interface IDAOIdeTransmissor
    {
        ITTransmissor ObterDadosIdeTransmissor();
    }

    public interface IDAOIdeEvento
    {
        ITIdeCadastro ObterDadosIdeEvento(int cdEmpresa);
    }

    public interface IDAOIdeEventoTrab
    {
        ITIdeEveTrab ObterDadosIdeEventoTrab(int cdEmpresa);
    }
}
