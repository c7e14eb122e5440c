/*
 * Contract for a company's initial-load state: marking it as not sent, finding its grouping
 * company, and checking whether one event's initial load was already sent.
 */
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.GP.DAL
{
    public interface IDAOeSocial_EventoCargaInicial
    {
        bool SetarCargaInicialComoNaoEnviada(int cdEmpresa);
        EmpresaAgrupadora BuscacdEmpresaAgrupadora(int cdEmpresa);
        bool CargaInicialDoEventoJaFoiEnviada(int cdEmpresa, EnumEvento evento);
    }
}
