using Dapper;
using GARMETIX.GP.AcessoDados;
using NLog;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.APIComunicacaoEletronica;


#pragma warning disable SA1500 // Braces for multi-line statements should not share line
#pragma warning disable SA1400 // Access modifier should be declared
#pragma warning disable SA1600 // Elements should be documented, Rule
#pragma warning disable SA1601 // Partial elements should be documented


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
    }
}
