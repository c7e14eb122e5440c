/*
 * Empty base type for the layout items, required by LayoutArquivoXML's constraint on T.
 */
namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    public class ItemLayout
    {
        public ItemLayout()
        {
        }
    }
}
