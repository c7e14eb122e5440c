/*
 * Contracts that the GP table-event keys in ChaveEventoBaseGP implement, one for each event class.
 * Each one holds only the fields specific to its event. The shared fields come from IChaveEvento
 * through the base class. IChaveS1010 and IChaveS1070 leave out the FimValid that their classes
 * declare.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Chaves.GP
{
    public interface IChaveS1000
    {
        DateTime IniValid { get; set; }
    }

    public interface IChaveS1005
    {
        DateTime iniValid { get; set; }
        DateTime fimValid { get; set; }
        int cdCodigo { get; set; }
    }

    public interface IChaveS1010
    {
        int CdVerba { get; set; }
        int idProcesso { get; set; }
        DateTime IniValid { get; set; }
    }

    public interface IChaveS1020
    {
        TipoGeracao tpGeracao { get; set; }
        DateTime DataInicioValidade { get; set; }
        DateTime DataFimValidade { get; set; }
        string codLotacao { get; set; }
    }

    public interface IChaveS1070
    {
        DateTime IniValid { get; set; }
        string NrProc { get; set; }
        int TpProc { get; set; }
    }

    public interface IChaveS3000
    {
        string tpEvento { get; set; }
        string nrRecEvt { get; set; }
    }
}
