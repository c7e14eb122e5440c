/*
 * Declares the inclusao block as an ideOperPortuario paired with a dadosOperPortuario, both
 * settable.
 */
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080
{
    public interface IeSocialEvtTabOperPortInfoOperPortuarioInclusao
    {

        TIdeOperPortuario ideOperPortuario {get;set;}

        TDadosOperPortuario dadosOperPortuario {get;set;}
    }
}
