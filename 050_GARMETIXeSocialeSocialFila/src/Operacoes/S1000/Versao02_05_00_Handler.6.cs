/*
 * Builds the employer contact block of an S1000 layout object from a dynamically typed event,
 * copying only the contact fields that hold non-whitespace text.
 */
using System;
using System.Data.SqlClient;
using tv1000 = GARMETIX.eSocial.Layouts.ver02_05_00.S1000;
using GARMETIX.GP.Utils;
using System.Xml.Serialization;
using System.Net.NetworkInformation;
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class Versao02_05_00_Handler:HandlerLayoutTabela
    {
        /// <summary>
        /// Always returns a new contact object, even when the event has no contact; fields left
        /// unset keep their defaults. Because eventoProcessar is dynamic, every member lookup is
        /// bound at run time.
        /// </summary>
        private static tv1000.TInfoEmpregadorContato PreencherContato(dynamic eventoProcessar)
        {
            tv1000.TInfoEmpregadorContato _tv1000TInfoEmpregadorContato = new tv1000.TInfoEmpregadorContato();


            // The null-conditional chain stops at a null infoEmpregador or infoCadastro instead of
            // throwing.
            if (eventoProcessar.infoEmpregador?.infoCadastro?.contato != null)
            {
                if (!String.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.nmCtt))
                    _tv1000TInfoEmpregadorContato.nmCtt = eventoProcessar.infoEmpregador.infoCadastro.contato.nmCtt;

                // The CPF goes through ToString before being handed to FormataCPF along with the
                // flag true.
                if (!String.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.cpfCtt))
                    _tv1000TInfoEmpregadorContato.cpfCtt = FormatUtils.FormataCPF(eventoProcessar.infoEmpregador.infoCadastro.contato.cpfCtt.ToString(), true);

                // Spaces are removed before RetirarMascaraTelefone, so "11 3333 4444" reaches it
                // as "1133334444".
                if (!String.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.foneFixo))
                    _tv1000TInfoEmpregadorContato.foneFixo = FormatUtils.RetirarMascaraTelefone(eventoProcessar.infoEmpregador.infoCadastro.contato.foneFixo.Replace(" ", string.Empty));

                if (!String.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.foneCel))
                    _tv1000TInfoEmpregadorContato.foneCel = FormatUtils.RetirarMascaraTelefone(eventoProcessar.infoEmpregador.infoCadastro.contato.foneCel.Replace(" ", string.Empty));

                // Name and email are copied unchanged, without trimming.
                if (!String.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.email))
                    _tv1000TInfoEmpregadorContato.email = eventoProcessar.infoEmpregador.infoCadastro.contato.email;
            }
           
            return _tv1000TInfoEmpregadorContato;
        }
        
    }
}
