/*
 * Describes one report page and writes it as XML. The attributes carry the page's reference key
 * and type. The body holds fixed A4 paper settings, 10-unit margins, the page name, a reference
 * back to the report and the page's children. The children's XML comes from the container base,
 * inside a Components element whose count attribute is taken from prtCount.
 */
using System.Text;

namespace GeradorStimulsoft.Stimulsoft.Core
  {
  internal class cStiPagina : cStiContainer
    {
    #region Nested Types
    public enum enuOrientacao { RetratoSti, PaisagemSti };
    #endregion

    #region Conteiner Methods

    public cStiPagina(cStiContainer parParent, string parNome) : base (parParent, parNome) { }


    #endregion

    #region XML

    protected override StringBuilder mToXmlAttributes()
      {
      StringBuilder lrsXml = new StringBuilder();
      lrsXml.Clear();
      // Other elements point at this page through this key.
      lrsXml.AppendLine("  Ref=\"" + this.prtIdKeyRef.ToString() + "\"          ");
      lrsXml.AppendLine("  type=\"" + prtComponentType + "\"    ");
      lrsXml.AppendLine("  isKey=\"true\"                             ");
      return lrsXml;
      }

    protected override StringBuilder mToInnerXml()
      {
      StringBuilder lrsSb = new StringBuilder();
      lrsSb.Clear();
      lrsSb.AppendLine("                                                                    ");
      lrsSb.AppendLine("                                                                    ");
      lrsSb.AppendLine("  <Margins>10,10,10,10</Margins>                                        ");
      lrsSb.AppendLine("  <Name>" + prtName + "</Name>                                ");
      
      // Portrait keeps A4 as 210 wide by 297 high; any other value swaps them to 297 wide by 210
      // high.
      if (prtOrientacao == enuOrientacao.RetratoSti)
        {
        lrsSb.AppendLine("        <PageHeight>297</PageHeight>                             ");
        lrsSb.AppendLine("        <PageWidth>210</PageWidth>                               ");
        }
      else
      {
            lrsSb.AppendLine("        <PageHeight>210</PageHeight>                             ");
            lrsSb.AppendLine("        <PageWidth>297</PageWidth>                               ");
      }
      
      lrsSb.AppendLine("  <PaperSize>A4</PaperSize>                                         ");

      // Refers to the owning report by its key instead of repeating it; reading
      // prtReport.prtIdKeyRef throws if prtReport is null.
      lrsSb.AppendLine("  <Report isRef=\"" + this.prtReport.prtIdKeyRef.ToString() + "\" />                  ");

      // For a page holding 1 container and 2 components, count is 3 and the three children's XML
      // follows on the next line.
      lrsSb.AppendLine("  <Components isList=\"true\" count=\"" + this.prtCount.ToString() + "\">     ");
      lrsSb.AppendLine("    " + base.mToInnerXml() + "                                      ");

      lrsSb.AppendLine("  </Components>                                                     ");

      lrsSb.AppendLine("                                                                    ");
      lrsSb.AppendLine("                                                                    ");

      return lrsSb;
      }
    #endregion

    #region Declaração das Propriedades
    /// <summary>
    /// Defaults to portrait, so a new page is written 210 wide by 297 high unless this is changed
    /// before serializing.
    /// </summary>
    public enuOrientacao prtOrientacao { get; set; } = enuOrientacao.RetratoSti; 

    public override string prtComponentType
      {
      get
        {
        return "Page";
        }
      }
    #endregion
    }
  }
