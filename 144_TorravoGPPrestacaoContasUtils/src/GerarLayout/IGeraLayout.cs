/*
 * Declares one generic method that turns any sequence of objects into layout file content and
 * returns it as a string.
 */
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.Utils.GerarLayout;
using System.Xml.Serialization;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Modelo;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute;

namespace Torravo.GP.PrestacaoContas.Utils.GerarLayout
{
    public interface IGeraLayout
    {
        string ObterArquivoDeLayoutSerializado<T>(IEnumerable<T> lstObjeto);
    }
}
