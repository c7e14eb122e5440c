/*
 * Declares get/set contracts for an eSocial event that ends the link of a worker without an
 * employment contract. The root combines Comuns employer and event identification with the worker
 * key and infoTSVTermino. infoTSVTermino holds the end date, the reason code, an optional
 * quarantine end and the rescission amounts. The amounts are organised as lists of demonstratives,
 * each holding lists of establishments, each holding lists of item details, with multiple-link
 * data and court processes beside them.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2399
{
    
    /// <summary>
    /// IS2399 and IeSocial share one member, so one class can implement both.
    /// </summary>
    public interface IS2399
    {
        
        eSocialEvtTSVTermino evtTSVTermino { get; set; }
    }
        
    public interface IeSocial
    {
        
        eSocialEvtTSVTermino evtTSVTermino { get; set; }
    }

    public interface IeSocialEvtTSVTermino
    {
        string Id { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

        GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ideEvento { get; set; }
        
        eSocialEvtTSVTerminoIdeTrabSemVinculo ideTrabSemVinculo { get; set; }
        
        eSocialEvtTSVTerminoInfoTSVTermino infoTSVTermino { get; set; }
    }

    /// <summary>
    /// Unlike the S2306 key, this one also carries nisTrab. All three keys are strings.
    /// </summary>
    public interface IeSocialEvtTSVTerminoIdeTrabSemVinculo
    {
        string codCateg { get; set; }
        
        string cpfTrab { get; set; }
        
        string nisTrab { get; set; }

    }
        
    /// <summary>
    /// dtTerm is a non-nullable DateTime. quarentena and verbasResc are references and can hold
    /// null. mtvDesligTSV is a string code.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTermino
    {
        System.DateTime dtTerm { get; set; }
        
        string mtvDesligTSV { get; set; }
        
        eSocialEvtTSVTerminoInfoTSVTerminoQuarentena quarentena { get; set; }
        
        eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc verbasResc { get; set; }
    }
    
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoQuarentena
    {
        System.DateTime dtFimQuar { get; set; }
    }
        
    /// <summary>
    /// The item details sit three list levels deep: dmDev entries hold ideEstabLot lists, which
    /// hold detVerbas lists. For example, one dmDev with two ideEstabLot entries of three detVerbas
    /// each gives six item details.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasResc
    {
        System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev> dmDev { get; set; }
        
        eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV infoMV { get; set; }

        System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab> procJudTrab { get; set; }
    }

    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev
    {
        string ideDmDev { get; set; }
        
        System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot> ideEstabLot { get; set; }
    }

    /// <summary>
    /// A single establishment entry carries its own tpInsc/nrInsc pair and codLotacao. infoAgNocivo
    /// and infoSimples are one object each, not lists.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot
    {
        string codLotacao { get; set; }
        
        System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas> detVerbas { get; set; }
        
        eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }
        
        eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples infoSimples { get; set; }
        
        string nrInsc { get; set; }
        
        sbyte tpInsc { get; set; }
    }

    /// <summary>
    /// Includes vrUnit, like the S2299 establishment-level detail. All four amounts are decimals,
    /// so an unset one reads as 0.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas
    {
        string codRubr { get; set; }
        
        decimal fatorRubr { get; set; }
        
        string ideTabRubr { get; set; }
        
        decimal qtdRubr { get; set; }
        
        decimal vrRubr { get; set; }
        
        decimal vrUnit { get; set; }
    }

    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
    {
        sbyte grauExp { get; set; }
    }

    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
    {
        sbyte indSimples { get; set; }
    }

    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV
    {
        sbyte indMV { get; set; }
        
        System.Collections.Generic.List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas> remunOutrEmpr { get; set; }
    }

    /// <summary>
    /// tpTrib is an sbyte, while nrProcJud and codSusp are kept as strings.
    /// </summary>
    public interface IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab
    {
        string codSusp { get; set; }
        
        string nrProcJud { get; set; }
        
        sbyte tpTrib { get; set; }
        
    }
}
