/*
 * For Pensionista records only, requires the registration number of the server the pension comes
 * from, and adds one message when it is null or empty. No format check is made, and records in
 * other situations go straight to base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class NrMatriculaServidorOrigemPensaoNode : CriticaNode<ServidorDominio>
    {
        public NrMatriculaServidorOrigemPensaoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            // Uses the same Pensionista filter as NrCpfServidorOrigemPensaoNode, which checks the
            // origin CPF.
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Pensionista)
            {
                if (string.IsNullOrEmpty(item.NrMatriculaServidorOrigemPensao))
                {
                    string erro = string.Format("A \"Matrícula do Servidor Origem da Pensão\" deve ser informada quando o servidor for pensionista. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }

            base.Processar(item, linha);

        }
    }
}
