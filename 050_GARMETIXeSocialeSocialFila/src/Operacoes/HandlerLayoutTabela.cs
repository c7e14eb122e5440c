/*
 * Base for table-event layout handlers that copies the issuer fields of an event's ideEvento into
 * a new TIdeCadastro and appends the layout version description to verProc.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public abstract class HandlerLayoutTabela : HandlerLayoutBase
    {
        protected TIdeCadastro PreencherIdeEvento(object eventoProcessar, EnumVersaoLayout versaoLayout)
        {
            // The argument is bound at run time, so it needs an ideEvento with procEmi, tpAmb and
            // verProc members or the access throws.
            dynamic evento = eventoProcessar;
            TIdeCadastro ideCadastro = new TIdeCadastro();
            ideCadastro.procEmi = evento.ideEvento.procEmi;
            ideCadastro.tpAmb = evento.ideEvento.tpAmb;
            ideCadastro.verProc = evento.ideEvento.verProc + versaoLayout.GetDescription();
            return ideCadastro;
        }
    }
}
