/*
 * Builds an event identifier for a company from the employer's inscription type and number, the
 * current local time and the next value of a database sequence. The sequence is read on the shared
 * GPG connection. The employer data comes from DAOIdeEmpregadorGP on the company's own connection.
 */
using Dapper;
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System;
using System.Data;

namespace GARMETIX.GP.DAL.eSocial.Eventos.Comuns
{
    public class DAOIdGP : IDAOId
    {
        protected readonly IConexoesGP Conexoes;

        public DAOIdGP(IConexoesGP conexoes)
        {
            this.Conexoes = conexoes;
        }
        public string ObterId(int cdEmpresa)
        {
            string id = string.Empty;
            string sequencia = string.Empty;
            using (IDbConnection cn = Conexoes.ConexaoGPG.Connection)
            {
                cn.Open();
                // Each call consumes one sequence value, so two identifiers built in the same
                // second still differ.
                sequencia = cn.ExecuteScalar("SELECT NEXT VALUE FOR Sequence_IdEventoESocial AS Num ").ToString();
            }

            DAOIdeEmpregadorGP ideEmpregador = new DAOIdeEmpregadorGP(Conexoes);
            ITEmpregador infoEmpregador = ideEmpregador.ObterDadosIdeEmpregador(cdEmpresa);

            // Example: inscription type 1, an 8-digit root 12345678 padded right to
            // 12345678000000, the 14-digit timestamp, and sequence 42 padded left to 00042.
            // PadLeft never truncates, so a sequence above 99999 makes the identifier longer.
            id = string.Format("ID{0}{1}{2}{3}",
                                    infoEmpregador.tpInsc, infoEmpregador.nrInsc.ToString().PadRight(14, '0'), DateTime.Now.ToString("yyyyMMddHHmmss"), sequencia.PadLeft(5, '0'));

            return id;
        }
    }
}
