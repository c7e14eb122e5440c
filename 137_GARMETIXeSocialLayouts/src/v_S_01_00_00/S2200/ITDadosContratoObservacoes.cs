/*
 * Declares one read-write string property, observacao.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface ITDadosContratoObservacoes
    {
        string observacao { get; set; }
    }
    
}
