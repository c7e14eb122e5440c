using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using System.Xml.Serialization;
using GARMETIX.GP.AcessoDados;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000;

internal partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
{
}
