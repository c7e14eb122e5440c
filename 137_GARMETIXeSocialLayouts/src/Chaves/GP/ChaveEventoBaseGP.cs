/*
 * Defines the concrete key classes for events that come from GP. Each one sits on
 * ChaveEventoBaseGP, which adds CdEmpresa to the shared event key fields. The table-event keys
 * (S1000 to S1070 and S3000) each carry their own validity or identifier fields and also implement
 * the matching interface. The worker-event keys come from ChaveFuncionario and share CdMatricula
 * and SqContrato. ChaveEventoExtensions builds them from any ChaveFuncionario by matching property
 * names. Each class name holds its event number, which is what EnumEvento is read from.
 */
namespace GARMETIX.eSocial.Layouts.Chaves.GP
{
    public abstract class ChaveEventoBaseGP : ChaveEventoBase
    {
        /// <summary>
        /// Passes through the JSON conversions unchanged, together with the base key fields.
        /// </summary>
        public int CdEmpresa { get; set; }
    }

    public class ChaveS1000 : ChaveEventoBaseGP, IChaveS1000
    {
        public System.DateTime IniValid { get; set; }
    }

    public class ChaveS1005 : ChaveEventoBaseGP, IChaveS1005
    {
        public System.DateTime iniValid { get; set; }
        public System.DateTime fimValid { get; set; }
        public int cdCodigo { get; set; }
    }

    public class ChaveS1010 : ChaveEventoBaseGP, IChaveS1010
    {
        public int CdVerba { get; set; }

        public int idProcesso { get; set; }

        public System.DateTime IniValid { get; set; }

        public System.DateTime FimValid { get; set; }

    }

    public class ChaveS1020 : ChaveEventoBaseGP, IChaveS1020
    {
        public System.DateTime DataInicioValidade { get; set; }
        public System.DateTime DataFimValidade { get; set; }
        public string codLotacao { get; set; }
        public TipoGeracao tpGeracao { get; set; }
    }

    public class ChaveS1070 : ChaveEventoBaseGP, IChaveS1070
    {
        public int TpProc { get; set; }
        public string NrProc { get; set; }
        public System.DateTime IniValid { get; set; }
        public System.DateTime FimValid { get; set; }
    }

    /// <summary>
    /// Adds no fields of its own. The class exists so that its name gives the event number and a
    /// distinct type for the conversions.
    /// </summary>
    public class ChaveS2400 : ChaveFuncionario
    {
    }

    public class ChaveS2200 : ChaveFuncionario
    {
    }

    public class ChaveS2205 : ChaveFuncionario
    {
    }

    /// <summary>
    /// Not part of the round trip; ToChaveS2231 fills these fields from its arguments.
    /// </summary>
    public class ChaveS2231 : ChaveFuncionario
    {
        public System.DateTime DataInicioCedencia { get; set; }
        public System.DateTime DataFimCedencia { get; set; }
    }

    public class ChaveS2306 : ChaveFuncionario
    {
    }

    public class ChaveS2299 : ChaveFuncionario
    {
    }

    /// <summary>
    /// ToChaveS2230 sets these three fields after it copies the shared worker fields.
    /// </summary>
    public class ChaveS2230 : ChaveFuncionario
    {
        public System.DateTime dtInicioAfastamento { get; set; }

        public System.DateTime dtFimAfastamento { get; set; }

        public int CodigoMotivoAfastamento { get; set; }
    }

    public class ChaveS2206 : ChaveFuncionario
    {
    }

    public class ChaveS2300 : ChaveFuncionario
    {
    }

    public class ChaveS2399 : ChaveFuncionario
    {
    }

    public class ChaveS2405 : ChaveFuncionario
    {
    }

    public class ChaveS3000 : ChaveEventoBaseGP, IChaveS3000
    {
        public string tpEvento { get; set; }

        public string nrRecEvt { get; set; }
    }

    /// <summary>
    /// ToChaveS2298 sets this field from its argument.
    /// </summary>
    public class ChaveS2298 : ChaveFuncionario
    {
        public System.DateTime dtEfetRetorno { get; set; }
    }

    /// <summary>
    /// Abstract, so it never matches digits in EnumEvento itself. Its concrete subclasses are the
    /// inputs that ChaveEventoExtensions accepts. A worker key built from a ChaveS2200, for
    /// example, converts to a ChaveS2299 with the same CdMatricula and SqContrato.
    /// </summary>
    public abstract class ChaveFuncionario : ChaveEventoBaseGP
    {
        public int CdMatricula { get; set; }
        public int SqContrato { get; set; }
    }

}
