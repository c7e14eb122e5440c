/*
 * Builds the contact block of the S-1000 employer record for layout S-1.00.00 from a dynamically
 * typed event. Each contact field is copied only when its source value is not blank, so blank
 * entries stay unset. CPF and phone values pass through formatting helpers before assignment.
 */
using System;
using System.Xml.Serialization;
using GARMETIX.eSocial.Model;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.DAL;

using XSDModelos = GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    internal partial class VersaoS1_00_00_Handler: HandlerLayoutTabela
    {
        private static XSDModelos.TInfoEmpregadorContato PreencherContato(dynamic eventoProcessar)
        {
            var contato = new XSDModelos.TInfoEmpregadorContato();

            // The null-conditional chain means a missing infoEmpregador, infoCadastro or contato
            // yields an empty contact rather than an exception.
            if (eventoProcessar.infoEmpregador?.infoCadastro?.contato != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.nmCtt))
                    contato.nmCtt = (string)eventoProcessar.infoEmpregador.infoCadastro.contato.nmCtt;
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.cpfCtt))
                    contato.cpfCtt = FormatUtils.FormataCPF(eventoProcessar.infoEmpregador.infoCadastro.contato.cpfCtt.ToString(), true);
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.foneFixo))
                    contato.foneFixo = FormatUtils.RetirarMascaraTelefone(eventoProcessar.infoEmpregador.infoCadastro.contato.foneFixo.Replace(" ", String.Empty));
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.foneCel))
                    contato.foneCel = FormatUtils.RetirarMascaraTelefone(eventoProcessar.infoEmpregador.infoCadastro.contato.foneCel.Replace(" ", String.Empty));
                if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.contato.email))
                    contato.email = (string)eventoProcessar.infoEmpregador.infoCadastro.contato.email;
            }

            // A contact object is returned even when no field was filled.
            return contato;
        }
    }
}
