/*
 * Declares exactly the same two members as IeSocialEvtTabOperPortInfoOperPortuarioInclusao, so one
 * class can satisfy both interfaces.
 */
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080
{
    public interface IeSocialEvtTabOperPortInfoOperPortuarioInclusao1
    {

        TIdeOperPortuario ideOperPortuario {get;set;}

        TDadosOperPortuario dadosOperPortuario {get;set;}
    }
}
