/*
 * Carries the same ideOperPortuario and dadosOperPortuario members as the inclusao interface, plus
 * one more member, a TPeriodoValidade named novaValidade.
 */
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080
{
    public interface IeSocialEvtTabOperPortInfoOperPortuarioAlteracao
    {
        TIdeOperPortuario ideOperPortuario { get; set; }

        TDadosOperPortuario dadosOperPortuario { get; set; }

        TPeriodoValidade novaValidade { get; set; }
    }
}
