/*
 * Builds event identifiers from a database sequence value, the employer's inscription data and the
 * current local time. ObterId reads the sequence on its own connection, then asks
 * DAOIdeEmpregadorCP for the employer data, which opens a second connection.
 */
using Dapper;
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System;

namespace GARMETIX.CP.DAL.REINF.Eventos.Comuns
{
    public class DAOIdCP : RepositorioEventosCP, IDAOId
    {
        public DAOIdCP(IConexoesCP conexoesCP) : base(conexoesCP)
        {
        }

        public string ObterId(int cdEmpresa)
        {
            string num = string.Empty;

            using (var cnn = ConexoesCP.ObterConexao(2019).Connection)
            {
                cnn.Open();
                num = cnn.ExecuteScalar("SELECT NEXT VALUE FOR Sequence_IdEventoESocial AS Num ").ToString();

            }

            ITEmpregador ITEmpregador = new DAOIdeEmpregadorCP(ConexoesCP).ObterDadosIdeEmpregador(cdEmpresa);

            // The result is "ID", then tpInsc, nrInsc right-padded with zeros to 14, the timestamp
            // as yyyyMMddHHmmss and the sequence left-padded to 5. For example, tpInsc 1 and
            // sequence 42 end in "00042".
            return string.Format("ID{0}{1}{2}{3}", ITEmpregador.tpInsc, ITEmpregador.nrInsc.ToString().PadRight(14, '0'),
                                                DateTime.Now.ToString("yyyyMMddHHmmss"), num.PadLeft(5, '0'));
        }

        
    }
}
