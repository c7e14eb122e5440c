/*
 * Reduces the exclusao block to a single member, ideOperPortuario, with no dadosOperPortuario.
 */
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080
{
    public interface IeSocialEvtTabOperPortInfoOperPortuarioExclusao
    {
        TIdeOperPortuario ideOperPortuario { get; set; }
    }
}
