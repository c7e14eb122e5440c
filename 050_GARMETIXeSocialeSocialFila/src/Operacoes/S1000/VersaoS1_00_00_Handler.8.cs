using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using LayoutsESocial.Primitivos;
using System.Xml.Serialization;
using GARMETIX.eSocial.SerializadorXML;
using GARMETIX.eSocial.SerializadorXML.Mapeamentos.S1000;
using GARMETIX.GP.Utils.Extensions;
using GARMETIX.eSocial.Layouts.Eventos.GP.S1000.FaixaRemuneracoes;
using GARMETIX.GP.AcessoDados;
using LayoutsESocial;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000;

internal partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
{
}
