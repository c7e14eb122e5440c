/*
 * Records, for each layout and monthly competence, a header row in TCE_BAIXA_LOGICA and keyed
 * detail rows with an MD5 hash of their content in TCE_BAIXA_LOGICA_DADOS, and uses the previous
 * month's rows to decide which records go into a new file. PodeGerarArquivo decides whether a file
 * may be produced from the send flags of the current and latest earlier competence.
 * ExisteCompetenciaAtual or InsertBaixaLogica must run first to set the header ID that
 * DeletaBaixaLogicaDados and InsertBaixaLogicaDados write under. SetarDadosCompetenciaAnterior
 * must run before PodeEnviarDadoParaArquivo, which compares each record against that loaded list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data.Odbc;
using System.Data;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Modelo;
using System.Security.Cryptography;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum;
using Dapper;


namespace Torravo.GP.PrestacaoContas.Utils.BaixaLogica
{
    /// <summary>
    /// State written by one method is read by later calls, so one instance is meant for one layout
    /// and competence at a time.
    /// </summary>
    public class BaixaLogica : IBaixaLogica
    {
        /// <summary>
        /// All commands except those in ObterBaixaLogicaPorCompetencia run on this connection,
        /// which the caller owns, opens and disposes.
        /// </summary>
        private OdbcConnection _conexaoBD { get; set; }
        /// <summary>
        /// Stays null when the single-argument constructor is used, so commands then run outside
        /// any transaction.
        /// </summary>
        private OdbcTransaction _transacaoBD { get; set; }
        /// <summary>
        /// Null until SetarDadosCompetenciaAnterior runs; an empty list means the previous month
        /// had no header row.
        /// </summary>
        private List<BaixaLogicaDadosModelo> _lstDadosCompetenciaAnterior { get; set; }
        /// <summary>
        /// Zero until ExisteCompetenciaAtual finds a row or InsertBaixaLogica inserts one; the
        /// delete and detail inserts use whatever value it holds.
        /// </summary>
        private int _IDBaixaLogicaAtual { get; set; }

        public BaixaLogica(OdbcConnection conexaoBD, OdbcTransaction transacaoBD)
        {
            _conexaoBD = conexaoBD;
            _transacaoBD = transacaoBD;
        }

        /// <summary>
        /// Without a transaction, every command commits on its own.
        /// </summary>
        public BaixaLogica(OdbcConnection conexaoBD)
        {
            _conexaoBD = conexaoBD;
        }

        /// <summary>
        /// Allows generation unless a header for exactly this competence and layout already has
        /// IN_ENVIADO set, in which case it returns false with a message naming that month.
        /// </summary>
        private BaixaLogicaDTO PodeGerarCompetenciaAtual(DateTime competencia, int idLayout)
        {
            BaixaLogicaDTO b = new BaixaLogicaDTO();

            StringBuilder sb = new StringBuilder();
            sb.Append("    SELECT TOP 1 IN_ENVIADO,DT_COMPETENCIA FROM TCE_BAIXA_LOGICA ");
            sb.Append("     WHERE dt_competencia = '{0}' ");
            sb.Append("       AND fk_tipo_layout = {1} ");
            sb.Append(" ORDER BY dt_competencia DESC ");

            // The date is written as month/day/year, so a competence on day 1 of month 3 matches
            // only a row stored with that same day.
            OdbcCommand cmd = new OdbcCommand(String.Format(sb.ToString(), competencia.ToString("MM/dd/yyyy"), idLayout), _conexaoBD);

            OdbcDataReader DR = cmd.ExecuteReader();

            // A single Read is enough because at most one row comes back; HasRows then tells
            // whether it exists.
            DR.Read();

            //Não encontrou o registro? Então pode gerar a competencia de baixa lógica, pois é a primeira vez que está enviando
            if (DR.HasRows == false)
            {
                b.PodeGerarBaixaLogica = true;
            }
            else
            {
                // Start from allowed and only the sent flag turns it off, so an unsent existing
                // header can be generated again.
                b.PodeGerarBaixaLogica = true;
                //Já foi enviado? Se sim então não pode enviar nova competência, pois a competência atual ja foi enviada
                if (Convert.ToBoolean(DR["IN_ENVIADO"]) == true)
                {
                    b.PodeGerarBaixaLogica = false;
                    string comp = Convert.ToDateTime(DR["DT_COMPETENCIA"]).ToString("MM/yyyy");
                    b.MenErro = String.Format("A competência {0} já foi enviada.", comp);
                }
            }

            DR.Close();

            return b;
        }

        /// <summary>
        /// Gates file generation in two steps: the current competence must not be sent yet, and the
        /// most recent earlier competence for the layout, if any, must already be sent.
        /// </summary>
        public BaixaLogicaDTO PodeGerarArquivo(DateTime competencia, int idLayout)
        {
         
            // The DTO from the first check is reused, so a success result carries no message and
            // the failure path returns its message unchanged.
            BaixaLogicaDTO b = PodeGerarCompetenciaAtual(competencia, idLayout);

            //Se não pode gerar a competencia atual, então retorno a mensagem que a mesma já foi enviada...
            //Não precisa mais continuar processando, pois nada será feito 
            if (b.PodeGerarBaixaLogica == false)
            {
                return b;
            }

            //Buscar a última competência gerada. Caso a mesma não tenha sido enviada... 
            //Não pode gerar arquivo de baixa lógica
            StringBuilder sb = new StringBuilder();
            sb.Append("    SELECT TOP 1 IN_ENVIADO,DT_COMPETENCIA FROM TCE_BAIXA_LOGICA ");
            // Strictly earlier dates ordered descending pick the latest prior competence, whether
            // or not it is the month just before.
            sb.Append("     WHERE dt_competencia < '{0}' ");
            sb.Append("       AND fk_tipo_layout = {1} ");
            sb.Append(" ORDER BY dt_competencia DESC ");

            OdbcCommand cmd = new OdbcCommand(String.Format(sb.ToString(), competencia.ToString("MM/dd/yyyy"), idLayout), _conexaoBD);

            OdbcDataReader DR = cmd.ExecuteReader();

            DR.Read();

            //Primeira vez que está enviando arquivo? Então pode ser enviado...
            if (DR.HasRows == false)
            {
                b.PodeGerarBaixaLogica = true;
            }
            else
            {
                b.PodeGerarBaixaLogica = true;
                //Não enviou o último arquivo? Então não pode enviar nada dessa competência...
                if (Convert.ToBoolean(DR["IN_ENVIADO"]) != true)
                {
                    b.PodeGerarBaixaLogica = false;
                    string comp = Convert.ToDateTime(DR["DT_COMPETENCIA"]).ToString("MM/yyyy");
                    b.MenErro = String.Format("A competência {0} não foi enviada.", comp);
                }
            }

            DR.Close();

            return b;
        }

        /// <summary>
        /// Loads the comparison list that PodeEnviarDadoParaArquivo requires; calling that method
        /// first throws.
        /// </summary>
        public void SetarDadosCompetenciaAnterior(BaixaLogicaModelo baixaLogica, TipoDadoBaixaLogicaDados tipoDadoBLDados)
        {
            this._lstDadosCompetenciaAnterior = BuscarDadosCompetenciaAnterior(baixaLogica.DataCompetencia, baixaLogica.FKTipoLayoutModelo.ID, tipoDadoBLDados);
        }

        /// <summary>
        /// Finds the header for the month before competenciaAtual, then returns its detail rows of
        /// the given type; returns an empty list when no such header exists.
        /// </summary>
        private List<BaixaLogicaDadosModelo> BuscarDadosCompetenciaAnterior(DateTime competenciaAtual, int IDTipoLayout, TipoDadoBaixaLogicaDados tipoDadoBL)
        {
            List<BaixaLogicaDadosModelo> lstBaixaLogicaDados = new List<BaixaLogicaDadosModelo>();

            

            OdbcDataReader DR;

            StringBuilder sb = new StringBuilder();
            sb.Append("     SELECT TOP 1 ID FROM TCE_BAIXA_LOGICA");
            sb.Append("      WHERE dt_competencia = '{0}' ");
            sb.Append("        AND fk_tipo_layout = {1} ");

            // Month 1 of a year becomes month 12 of the year before; the day is kept, so equality
            // only matches if it equals the stored day 1.
            DateTime competencia = competenciaAtual.AddMonths(-1);

            OdbcCommand cmd = new OdbcCommand(String.Format(sb.ToString(), competencia.ToString("MM/dd/yyyy"), IDTipoLayout), _conexaoBD, _transacaoBD);
            DR = cmd.ExecuteReader();
            DR.Read();

            //Se não encontrou a competência anterior, retorna lista vazia de BaixaLogicaDados
            if (DR.HasRows == false)
            {
                DR.Close();
                return lstBaixaLogicaDados;
            }

            int IDBaixaLogica = Convert.ToInt32(DR["ID"]);
            DR.Close();

            sb.Clear();

            sb.Append(" SELECT D.ID, ");
            sb.Append("        D.FK_BAIXA_LOGICA, ");
            sb.Append("        D.TP_DADO,DS_CHAVE, ");
            sb.Append("        D.DS_HASH, ");
            sb.Append("        CAST(D.DS_CONTEUDO AS VARCHAR(2000)) DS_CONTEUDO ");
            sb.Append(" FROM TCE_BAIXA_LOGICA_DADOS D ");
            sb.Append(" INNER JOIN TCE_BAIXA_LOGICA M ON(M.ID = D.FK_BAIXA_LOGICA) ");
            sb.Append(" WHERE D.FK_BAIXA_LOGICA  =  {0} ");
            sb.Append("   AND D.TP_DADO = '{1}' ");
            sb.Append("   AND M.FK_TIPO_LAYOUT = {2} ");

            // The enum's underlying value is a character, which is what TP_DADO stores.
            char tipoDado = (char)tipoDadoBL;

            // The layout is filtered again through the join so rows are taken only under a header
            // of this layout.
            cmd = new OdbcCommand(String.Format(sb.ToString(), IDBaixaLogica, tipoDado, IDTipoLayout), _conexaoBD, _transacaoBD);
            DR = cmd.ExecuteReader();

            while (DR.Read())
            {
                BaixaLogicaDadosModelo dados = new BaixaLogicaDadosModelo();
                dados.FKBaixaLogica = new BaixaLogicaModelo();
                dados.FKBaixaLogica.ID = Convert.ToInt32(DR["FK_BAIXA_LOGICA"]);
                dados.TipoDado = (TipoDadoBaixaLogicaDados)Convert.ToChar(DR["TP_DADO"]);
                dados.DsChave = DR["DS_CHAVE"].ToString();
                dados.DsHash = DR["DS_HASH"].ToString();
                // DS_CONTEUDO is cast to at most 2000 characters, but the comparison uses the
                // stored DS_HASH, not this text.
                dados.DsConteudo = DR["DS_CONTEUDO"].ToString();

                lstBaixaLogicaDados.Add(dados);
            }

            DR.Close();

            return lstBaixaLogicaDados;
       }

        /// <summary>
        /// Removes every detail row of the current header, so re-generating a competence can
        /// rewrite its rows from scratch.
        /// </summary>
        public void DeletaBaixaLogicaDados()
        {
            OdbcCommand cmd = new OdbcCommand("DELETE TCE_BAIXA_LOGICA_DADOS WHERE FK_BAIXA_LOGICA = " + _IDBaixaLogicaAtual.ToString(), _conexaoBD, _transacaoBD);
            cmd.ExecuteNonQuery();
        }

        /// <summary>
        /// True only when the key exists in the previous month and the hash of the current content
        /// differs from the stored hash; a missing key returns false here.
        /// </summary>
        public bool RegistroComAlteracoesNestaCompetencia(BaixaLogicaDadosModelo baixaLogicaDados)
        {
            bool podeEnviarParaArquivo = false;

            // With duplicate keys, only the first loaded row is compared.
            BaixaLogicaDadosModelo dados = _lstDadosCompetenciaAnterior.Where(p => p.DsChave == baixaLogicaDados.DsChave).FirstOrDefault();
            if (dados != null)
            {
                if (dados.DsHash != this.BuscarHash(baixaLogicaDados.DsConteudo))
                {
                    podeEnviarParaArquivo = true;
                }
                else
                {
                    podeEnviarParaArquivo = false;
                }

            }
            else
            {
                podeEnviarParaArquivo = false;
            }
            
            return podeEnviarParaArquivo;
        }

        /// <summary>
        /// Matches on DsChave alone; content and type are not compared.
        /// </summary>
        public bool RegistroExisteNaCompetenciaAnterior(BaixaLogicaDadosModelo baixaLogicaDados)
        {
            return _lstDadosCompetenciaAnterior.Exists(p => p.DsChave == baixaLogicaDados.DsChave);
        }

        /// <summary>
        /// A record goes to the file when there is no previous data at all, when its key is new, or
        /// when its content hash changed; unchanged records are left out.
        /// </summary>
        public bool PodeEnviarDadoParaArquivo(BaixaLogicaDadosModelo baixaLogicaDados)
        {
            bool podeEnviarParaArquivo = false;

            if (_lstDadosCompetenciaAnterior == null)
            {
                throw new Exception("Não foi informado  dados da competência anterior");
            }

            // No rows in the previous month means every record counts as new.
            if (_lstDadosCompetenciaAnterior.Count == 0)
            {
                podeEnviarParaArquivo = true;
            }
            else
            { 
                //Se o registro não existir na competência anterior então pode enviar o mesmo...
                if(RegistroExisteNaCompetenciaAnterior(baixaLogicaDados) == false)
                {
                    podeEnviarParaArquivo = true;
                }
                else
                {
                    //Caso o registro tenha alterações nessa competência, então também pode enviar
                    if (this.RegistroComAlteracoesNestaCompetencia(baixaLogicaDados) == true)
                    {
                        podeEnviarParaArquivo = true;
                    }
                }
            }


            return podeEnviarParaArquivo;
        }

        /// <summary>
        /// Reports whether a header exists for this exact competence and layout and, when it does,
        /// stores its ID for later detail writes and deletes.
        /// </summary>
        public bool ExisteCompetenciaAtual(DateTime competencia,int idTipoLayout)
        {
            OdbcDataReader DR;

            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT ID FROM TCE_BAIXA_LOGICA");
            sb.Append(" WHERE dt_competencia = '{0}' ");
            sb.Append("  AND fk_tipo_layout = {1}");

            OdbcCommand cmd = new OdbcCommand(String.Format(sb.ToString(), competencia.ToString("MM/dd/yyyy"), idTipoLayout), _conexaoBD);
            cmd.Transaction = _transacaoBD;
            DR = cmd.ExecuteReader();
            DR.Read();

            bool existe = DR.HasRows;

            if (DR.HasRows == true)
            {
                this._IDBaixaLogicaAtual = Convert.ToInt32(DR["ID"]);
            }

            DR.Close();

            return existe;
        }

        /// <summary>
        /// Inserts a header for the layout and month and keeps the generated ID as the current one.
        /// </summary>
        public void InsertBaixaLogica(BaixaLogicaModelo baixaLogica)
        {
            OdbcCommand cmd;
            OdbcDataReader DR;

            StringBuilder sb = new StringBuilder();
            sb.Append("       INSERT INTO TCE_BAIXA_LOGICA( ");
            sb.Append("                   FK_TIPO_LAYOUT ");
            sb.Append("                   ,IN_ENVIADO ");
            sb.Append("                   ,DT_COMPETENCIA) ");
            sb.Append("                    VALUES({0} , {1} , '{2}')");

            // Stores day 1 of the month, e.g. day 15 becomes day 1, which is the day the equality
            // lookups must use.
            DateTime comp = new DateTime(baixaLogica.DataCompetencia.Year, baixaLogica.DataCompetencia.Month, 1);

            // Convert.ToInt16 turns the InEnviado flag into 1 or 0 for IN_ENVIADO.
            cmd = new OdbcCommand(
                    String.Format(sb.ToString(), baixaLogica.FKTipoLayoutModelo.ID,
                                                 Convert.ToInt16(baixaLogica.InEnviado),
                                                 comp.ToString("MM/dd/yyyy")),
                                                 _conexaoBD);

            cmd.Transaction = _transacaoBD;

            cmd.ExecuteNonQuery();

            // Read on the same connection and transaction right after the insert to obtain the
            // identity value that insert generated.
            cmd = new OdbcCommand("Select @@IDENTITY as ID", _conexaoBD);
            cmd.Transaction = _transacaoBD;

            DR = cmd.ExecuteReader();
            DR.Read();
            this._IDBaixaLogicaAtual = Convert.ToInt32(DR["ID"]);
            DR.Close();
        }

        /// <summary>
        /// Inserts one detail row under the current header ID, computing and storing the hash of
        /// its content.
        /// </summary>
        public void InsertBaixaLogicaDados(BaixaLogicaDadosModelo baixaLogicaDados)
        {
            OdbcCommand cmd;

            StringBuilder sb = new StringBuilder();
            sb.Append("        INSERT INTO TCE_BAIXA_LOGICA_DADOS ");
            sb.Append("         (FK_BAIXA_LOGICA ");
            sb.Append("         ,TP_DADO ");
            sb.Append("         ,DS_CHAVE ");
            sb.Append("         ,DS_CONTEUDO ");
            sb.Append("         ,DS_HASH) ");
            // ODBC binds ? markers by position, so the first parameter added fills DS_CHAVE and
            // the second DS_CONTEUDO.
            sb.Append("      VALUES ({0} , '{1}' , ? , ? , '{2}')");

            char dtDado = (char)baixaLogicaDados.TipoDado;
            // Overwrites DsHash on the caller's object as well; the content is hashed before the
            // null fallback below, so it must not be null.
            baixaLogicaDados.DsHash = this.BuscarHash(baixaLogicaDados.DsConteudo);

            cmd = new OdbcCommand(
                    String.Format(sb.ToString(), this._IDBaixaLogicaAtual,
                                                 dtDado,
                                                 baixaLogicaDados.DsHash),
                                                 _conexaoBD);

            // Null key or content is stored as an empty string rather than a database null.
            cmd.Parameters.AddWithValue("@DsChave", baixaLogicaDados.DsChave ?? string.Empty);
            cmd.Parameters.AddWithValue("@DsConteudo", baixaLogicaDados.DsConteudo ?? string.Empty);

            cmd.Transaction = _transacaoBD;

            cmd.ExecuteNonQuery();
        }

        /// <summary>
        /// Renders the bytes as uppercase two-digit hex, e.g. a byte of 10 becomes 0A.
        /// </summary>
        private string ByteArrayToString(byte[] arrInput)
        {
            int i;
            StringBuilder sOutput = new StringBuilder(arrInput.Length);
            for (i = 0; i < arrInput.Length - 1; i++)
            {
                sOutput.Append(arrInput[i].ToString("X2"));
            }
            return sOutput.ToString();
        }

        private string BuscarHash(string dsConteudo)
        {
            // ASCII encoding turns every non-ASCII character into the same byte, so texts
            // differing only in such characters produce the same hash.
            byte[] temp = System.Text.Encoding.ASCII.GetBytes(dsConteudo);

            byte[] hashTemp = new MD5CryptoServiceProvider().ComputeHash(temp);

            return ByteArrayToString(hashTemp);
        }

        /// <summary>
        /// Returns the header for this competence and layout with its detail rows of the given
        /// type, ordered by ID.
        /// </summary>
        public BaixaLogicaModelo ObterBaixaLogicaPorCompetencia(DateTime competencia, int IDTipoLayout, TipoDadoBaixaLogicaDados tipoDadoBL)
        {
            BaixaLogicaModelo baixaLogica = new BaixaLogicaModelo();
            
            List<BaixaLogicaDadosModelo> lstBaixaLogicaDados = new List<BaixaLogicaDadosModelo>();

            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT TOP 1 ID FROM TCE_BAIXA_LOGICA");
            sb.Append(" WHERE dt_competencia = @competencia ");
            sb.Append(" AND fk_tipo_layout = @tipoLayout ");

            // Runs on a new connection built from the same connection string, disposed when the
            // block ends.
            using (OdbcConnection conn = new OdbcConnection(_conexaoBD.ConnectionString))
            {
                baixaLogica = conn.Query<BaixaLogicaModelo>(sb.ToString(), new { competencia = competencia.ToString("MM/dd/yyyy"), tipoLayout = IDTipoLayout }, transaction: _transacaoBD).FirstOrDefault();
            }

            sb.Clear();

            sb.Append(" SELECT D.ID,");
            sb.Append("        D.FK_BAIXA_LOGICA,");
            sb.Append("        D.TP_DADO,DS_CHAVE,");
            sb.Append("        D.DS_HASH, ");
            sb.Append("        CAST(D.DS_CONTEUDO AS VARCHAR(2000)) DS_CONTEUDO ");
            sb.Append("  FROM TCE_BAIXA_LOGICA_DADOS D ");
            sb.Append("  WHERE D.FK_BAIXA_LOGICA  =  @fkBaixaLogica ");
            sb.Append("    AND D.TP_DADO = @tipoDado ");
            // Ordering by ID returns the rows in insertion order.
            sb.Append("  ORDER BY ID ");

            using (OdbcConnection conn = new OdbcConnection(_conexaoBD.ConnectionString))
            {
                lstBaixaLogicaDados = conn.Query<BaixaLogicaDadosModelo>(sb.ToString(), new { fkBaixaLogica = baixaLogica.ID, tipoDado = tipoDadoBL }, transaction: _transacaoBD).ToList();
            }

            // The detail rows are attached to the header object that the first query returned.
            baixaLogica.BaixaLogicaDados = lstBaixaLogicaDados;

            return baixaLogica;
        }



       
    }
}
