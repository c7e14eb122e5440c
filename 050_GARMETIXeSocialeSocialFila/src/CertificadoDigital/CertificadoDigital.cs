using GARMETIX.eSocial.Model;
using GARMETIX.Extrator.DAL;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.CertificadoDigital
{
    /// <summary>
    /// Holds the certificate queue rows for each registration type and number, read from and
    /// written to the extractor database through the repository.
    /// </summary>
    public class FilaCertificadoDigital
    {
        public FilaCertificadoRepositorio daoFilaCertificado { get; set; }

        public FilaCertificadoDigital()
        {
            // Every instance opens its own repository against the extractor database connection.
            daoFilaCertificado = new FilaCertificadoRepositorio(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator);
        }
        /// <summary>
        /// Obter todos os certificados de todas CNPJ / CPF que estão na fila de certificados para enviar.
        /// </summary>
        /// <returns></returns>
        public List<FilaCertificadoModel> ObterCertificadosPendentesDeEnvio()
        {
            List<FilaCertificadoModel> listaCertificadosPendentes = new List<FilaCertificadoModel>();

            // Returns every row in the queue whatever its registration, so the list can be large;
            // an empty queue gives an empty list.
            listaCertificadosPendentes = daoFilaCertificado.GetAll().ToList();

            return listaCertificadosPendentes;
        }
        /// <summary>
        /// Obter uma lista padrão de certificados a partir do seu número de inscrição. A lista será retornada vazia caso não seja localizado pelo número da inscrição.
        /// </summary>
        /// <param name="tpInsc"></param>
        /// <param name="nrInsc"></param>
        /// <returns></returns>
        public List<FilaCertificadoModel> ObterPorTpInsNrInsc(int tpInsc, string nrInsc)
        {
            // Both the type and the number must match, and the number is compared as text, so it
            // must be formatted the same way it was stored.
            return daoFilaCertificado
                .Find("TP_INSCRICAO = @tipopInsc" +
                       " AND NR_INSCRICAO = @numeroInsc",
                new
                {
                    tipopInsc = tpInsc,
                    numeroInsc = nrInsc
                }).ToList();
        }

        /// <summary>
        /// Insere o objeto FilaCertificadoModel na fila de envio. Lembrando que o objeto gera um erro se seu Byte[] estiver zerado.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        /// <exception cref="Exception"></exception>
        public long Inserir(FilaCertificadoModel obj)
        {
            Byte[] bytesCertificado = obj.Sb_Certificado_Digital;
            string senhaCertificadoDecodificado = GARMETIX.GP.Utils.Codificador.Decode(obj.Ds_Senha);
            string nomeArquivo = string.Empty;

            if (!string.IsNullOrEmpty(Path.GetFileName(obj.Nm_Arquivo)))
            {
                nomeArquivo = Path.GetFileName(obj.Nm_Arquivo);
            }

            // An empty byte array means no certificate content, so it is rejected before it
            // reaches the database.
            if (bytesCertificado.Length == 0)
            {
                throw new Exception(string.Format("Certificado informado é inválido (zero bytes)."));
            }

            // The password is checked in the form the object carries, which callers in this file
            // have already encoded.
            if (string.IsNullOrWhiteSpace(obj.Ds_Senha))
            {
                throw new Exception(string.Format("Senha do certificado deve ser informada."));
            }

            return daoFilaCertificado.Insert(obj);
        }
        /// <summary>
        /// Realiza um update do objeto FilaCertificadoModel. Apenas sobrescreve o certificado  existente com as informações novas do objeto.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        /// <exception cref="Exception"></exception>
        public bool Update(FilaCertificadoModel obj)
        {
            Byte[] bytesCertificado = obj.Sb_Certificado_Digital;
            string senhaCertificadoDecodificado = GARMETIX.GP.Utils.Codificador.Decode(obj.Ds_Senha);
            string nomeArquivo = string.Empty;

            if (!string.IsNullOrEmpty(Path.GetFileName(obj.Nm_Arquivo)))
            {
                nomeArquivo = Path.GetFileName(obj.Nm_Arquivo);
            }

            if (bytesCertificado.Length == 0)
            {
                throw new Exception(string.Format("Certificado informado é inválido (zero bytes)."));
            }

            if (string.IsNullOrWhiteSpace(obj.Ds_Senha))
            {
                throw new Exception(string.Format("Senha do certificado deve ser informada."));
            }

            return daoFilaCertificado.Update(obj);
        }
        /// <summary>
        /// Deleta o certificado da fila.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public bool Delete(FilaCertificadoModel obj)
        {
            return daoFilaCertificado.Delete(obj);
        }
    }

    /// <summary>
    /// Entry point for external callers. Any failure comes back as false or an empty result, never
    /// as an exception.
    /// </summary>
    public class FilaCertificadoDigital_Interop
    {
        public FilaCertificadoDigital filaCertificadoDigital { get; set; }

        public FilaCertificadoRepositorio daoFilaCertificado { get; set; }

        public FilaCertificadoDigital_Interop()
        {
            filaCertificadoDigital = new FilaCertificadoDigital();
            // A second repository, used here only to delete a whole list of rows at once.
            daoFilaCertificado = new FilaCertificadoRepositorio(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator);
        }
        /// <summary>
        /// Obter todos os certificados de todas CNPJ / CPF que estão na fila de certificados para enviar.
        /// </summary>
        /// <returns></returns>
        public List<FilaCertificadoModel> ObterCertificadosPendentesDeEnvio()
        {
            return filaCertificadoDigital.ObterCertificadosPendentesDeEnvio();
        }
        /// <summary>
        /// Obter uma lista padrão de certificados a partir do seu número de inscrição. A lista será retornada vazia caso não seja localizado pelo número da inscrição.
        /// </summary>
        /// <param name="tpInsc"></param>
        /// <param name="nrInsc"></param>
        /// <returns></returns>
        public List<FilaCertificadoModel> ObterPorTpInsNrInsc(int tpInsc, string nrInsc)
        {
            return filaCertificadoDigital.ObterPorTpInsNrInsc(tpInsc, nrInsc);
        }

        /// <summary>
        /// Insere o objeto FilaCertificadoModel na fila de envio. Retorna True: se o certificado foi inserido com sucesso. Retorna false se gerou erro ao tentar inserir pois: O certificado ja existia, o formato do certificado não é válido. Ou algum certificado foi gerado incorretamente.
        /// </summary>
        /// <param name="tpInsc"></param>
        /// <param name="nrInsc"></param>
        /// <param name="caminhoArquivoCertificado"></param>
        /// <param name="senha"></param>
        /// <returns></returns>
        public bool Inserir(int tpInsc,
                            string nrInsc,
                            string caminhoArquivoCertificado,
                            string senha,
        string nmOutorgado = null,
        DateTime? dtInicioValidadeProcuracao = null,
        DateTime? dtFimValidadeProcuracao = null,
        string tpInscOutorgado = null,
        string nrInscOutorgado = null)
        {
            // Any exception is swallowed and reported as false, so callers cannot tell an
            // unreadable file from a rejected certificate or a database error.
            try
            {
                FilaCertificadoModel obj = ObterFilaCertificadoModel(tpInsc, nrInsc, caminhoArquivoCertificado, senha, nmOutorgado, dtInicioValidadeProcuracao, dtFimValidadeProcuracao, tpInscOutorgado, nrInscOutorgado);

                // A returned key greater than zero counts as a successful insert.
                return filaCertificadoDigital.Inserir(obj) > 0;
            }
            catch (Exception)
            {
                return false;
            }
        }
        public bool Update(int tpInsc,
                           string nrInsc,
                           string caminhoArquivoCertificado,
                           string senha,
        string nmOutorgado = null,
        DateTime? dtInicioValidadeProcuracao = null,
        DateTime? dtFimValidadeProcuracao = null,
        string tpInscOutorgado = null,
        string nrInscOutorgado = null)
        {
            try
            {
                // Update never inserts. When no row exists for this registration, it returns
                // false.
                List<FilaCertificadoModel> obj = filaCertificadoDigital.ObterPorTpInsNrInsc(tpInsc, nrInsc);

                if (obj.Count > 0)
                {
                    // Only the first matching row is changed, and any other rows for the same
                    // registration stay as they are.
                    FilaCertificadoModel objAlterar = obj.First();

                    // The password is stored encoded, so a plain password is encoded here in the
                    // same way as on insert.
                    objAlterar.Ds_Senha = Codificador.Encode(senha);
                    objAlterar.Nm_Arquivo = caminhoArquivoCertificado;
                    // The file is read again at call time. A missing or locked file throws, and
                    // the catch below turns that into false.
                    objAlterar.Sb_Certificado_Digital = File.ReadAllBytes(caminhoArquivoCertificado);
                    // All proxy fields are replaced, so leaving these optional arguments out
                    // clears the values already stored.
                    objAlterar.Nm_Outorgado = nmOutorgado;
                    objAlterar.Dt_Inicio_Validade_Procuracao = dtInicioValidadeProcuracao;
                    objAlterar.Dt_Fim_Validade_Procuracao = dtFimValidadeProcuracao;
                    objAlterar.TpInscOutorgado = tpInscOutorgado;
                    objAlterar.NrInscOutorgado = nrInscOutorgado;

                    return filaCertificadoDigital.Update(objAlterar);
                }

                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Removes every row for this registration in one call. What the result is when nothing
        /// matches depends on the repository.
        /// </summary>
        public bool DeletePorTpInscNrInsc(int tpInsc, string nrInsc)
        {
            try
            {
                List<FilaCertificadoModel> obj = filaCertificadoDigital.ObterPorTpInsNrInsc(tpInsc, nrInsc);

                return daoFilaCertificado.Delete(obj);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Builds a new row from a file on disk. The certificate name starts empty, and the file
        /// name keeps the full path as given.
        /// </summary>
        private FilaCertificadoModel ObterFilaCertificadoModel(int tpInsc, string nrInsc, string caminhoArquivoCertificado, string senha, string nmOutorgado = null, DateTime? dtInicioValidadeProcuracao = null, DateTime? dtFimValidadeProcuracao = null, string tpInscOutorgado = null, string nrInsOutorgado = null)
        {

            FilaCertificadoModel obj = new FilaCertificadoModel()
            {
                Tp_Inscricao = tpInsc,
                Nr_Inscricao = nrInsc,
                Nm_Certificado = "",
                Ds_Senha = Codificador.Encode(senha),
                Nm_Arquivo = caminhoArquivoCertificado,
                Sb_Certificado_Digital = File.ReadAllBytes(caminhoArquivoCertificado),
                Nm_Outorgado = nmOutorgado,
                Dt_Inicio_Validade_Procuracao = dtInicioValidadeProcuracao,
                Dt_Fim_Validade_Procuracao = dtFimValidadeProcuracao,
                TpInscOutorgado = tpInscOutorgado,
                NrInscOutorgado = nrInsOutorgado
            };

            return obj;
        }
    }
}
