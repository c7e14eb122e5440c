/*
 * Groups three sibling S1080 blocks, inclusao, alteracao and exclusao. Nothing in the interface
 * limits how many of them an implementation sets.
 */
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080
{
    public interface IeSocialEvtTabOperPortInfoOperPortuario
    {
        eSocialEvtTabOperPortInfoOperPortuarioInclusao inclusao { get; set; }

        eSocialEvtTabOperPortInfoOperPortuarioAlteracao alteracao { get; set; }

        eSocialEvtTabOperPortInfoOperPortuarioExclusao exclusao { get; set; }
    }
}
