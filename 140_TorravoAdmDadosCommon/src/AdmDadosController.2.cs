/*
 * Declares a callback type whose handlers receive an AdmDadosController instance.
 */
using System.Xml.Serialization;

using Torravo.AdmDados.Common.DAO;
using Torravo.AdmDados.Common.Domain;

namespace Torravo.AdmDados.Common
{
    public delegate void EventAdmDadosController(AdmDadosController admDadosController);
}
