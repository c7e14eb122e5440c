/*
 * Builds the bracketed identification suffix, "(CPF Servidor: … / Matrícula: …-…).", that is
 * appended to server critique messages. Both overloads produce the same text and mask the CPF
 * through Formatar.AplicaMascaraCPF. They differ only in where the matrícula and contract sequence
 * come from.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using Torravo.GP.PrestacaoContas.PR.Layout.Servidor;
using Torravo.GP.PrestacaoContas.Utils;
using System;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    /// <summary>
    /// Classe auxiliar para funções estáticas.
    /// </summary>
    public static class CriticasUtils
    {

        /// <summary>
        /// Takes the matrícula and the contract sequence straight from CdMatricula and SqContrato.
        /// </summary>
        public static string ObtemStringDadosCriticaServidor(ServidorDominio item)
        {
            string sDadosServidor = "";

            sDadosServidor = String.Format("(CPF Servidor: {0} / Matrícula: {1}-{2}).",
                                          Formatar.AplicaMascaraCPF(item.NrCpf),
                                          item.CdMatricula,
                                          item.SqContrato);

            return sDadosServidor;
        }

        /// <summary>
        /// Has no separate sequence field, so the sequence is taken from the end of NrMatricula.
        /// </summary>
        public static string ObtemStringDadosCriticaServidor(Servidor item)
        {
            string sDadosServidor = "";

            string NrCpf = Formatar.AplicaMascaraCPF(item.NrCpf);
            
            // The last two characters become the sequence, so "12345601" gives "12345601-01".
            // NrMatricula must be non-null and at least two characters long, or Substring throws.
            string sqContrato = item.NrMatricula.Substring(item.NrMatricula.Length - 2, 2);

            sDadosServidor = String.Format("(CPF Servidor: {0} / Matrícula: {1}-{2}).",
                                          NrCpf,
                                          item.NrMatricula,
                                          sqContrato);

            return sDadosServidor;
        }
    }
}
