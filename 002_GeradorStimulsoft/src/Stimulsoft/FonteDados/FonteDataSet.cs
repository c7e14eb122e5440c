/*
 * DataSet subclass that adds no members and is exposed as an IFonteDados data source.
 */
using System.Data;

using GeradorStimulsoft.Dominio.Contratos;

namespace GeradorStimulsoft.Stimulsoft.FonteDados
{
    public class FonteDataSet : DataSet, IFonteDados
    {
    }
}
