namespace GeradorStimulsoft.Dominio.Contratos
{
    /// <summary>
    /// A source of report data (IRelatorio.FonteDados); FonteDataSet is the DataSet that stands for it.
    /// </summary>
    public interface IFonteDados
    {
    }
}
