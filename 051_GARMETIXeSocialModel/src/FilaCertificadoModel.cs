/*
 * Maps rows of eSocial_Certificado_Digital through Dapper.Contrib. Each row holds a certificate as
 * bytes, its file and certificate names, a stored password, the owner's registration, and optional
 * outorgado data with procuração validity dates. IFilaCertificadoModel exposes a subset of these
 * members: it leaves out Nm_Outorgado, both validity dates and the decoded password. The decoded
 * password is produced on every read from Ds_Senha and is never written to the table.
 */
using Dapper.Contrib.Extensions;
using GARMETIX.GP.Utils;
using System;

namespace GARMETIX.eSocial.Model
{
    /// <summary>
    /// Here the outorgado registration type is a string, while Tp_Inscricao is an int.
    /// </summary>
    public interface IFilaCertificadoModel
    {
        string Ds_Senha { get; set; }

        long ID { get; set; }

        string Nm_Arquivo { get; set; }

        string Nm_Certificado { get; set; }

        string Nr_Inscricao { get; set; }

        byte[] Sb_Certificado_Digital { get; set; }

        int Tp_Inscricao { get; set; }

        string TpInscOutorgado { get; set; }

        string NrInscOutorgado { get; set; }
    }

    [Table("eSocial_Certificado_Digital")]
    public class FilaCertificadoModel : IFilaCertificadoModel
    {

        #region Propriedades

        /// <summary>
        /// [Key] marks ID as generated by the database: Dapper.Contrib leaves it out of inserts,
        /// and updates and deletes match on it.
        /// </summary>
        [Key]
        public long ID { get; set; }

        public int Tp_Inscricao { get; set; }

        public string Nr_Inscricao { get; set; }

        public string Nm_Certificado { get; set; }

        public string Ds_Senha { get; set; }

        /// <summary>
        /// [Computed] keeps this property out of inserts and updates. Each read passes the current
        /// Ds_Senha through Codificador.Decode again, with nothing stored.
        /// </summary>
        [Computed]
        public string Ds_SenhaDescriptografada
        {
            get
            {
                return Codificador.Decode(Ds_Senha);
            }
        }

        public string Nm_Arquivo { get; set; }

        public byte[] Sb_Certificado_Digital { get; set; }

        public string Nm_Outorgado { get; set; }

        /// <summary>
        /// Both validity dates are nullable, so a row without them maps to null instead of a
        /// default date.
        /// </summary>
        public DateTime? Dt_Inicio_Validade_Procuracao { get; set; }

        public DateTime? Dt_Fim_Validade_Procuracao { get; set; }

        public string TpInscOutorgado { get; set; }

        public string NrInscOutorgado { get; set; }

        #endregion

        #region  Override

        /// <summary>
        /// Prints the identifying fields only: Ds_Senha, the decoded password and the certificate
        /// bytes are not included. Every line, the last included, ends with Environment.NewLine.
        /// </summary>
        public override string ToString()
        {
            return
                        string.Format("Id: {0}" + Environment.NewLine +
                        "Tp_Inscricao: {1}" + Environment.NewLine +
                        "Nr_Inscricao: {2}" + Environment.NewLine +
                        "Nm_Certificado: {3}" + Environment.NewLine +
                        "Nm_Arquivo: {4}" + Environment.NewLine +
                        "Nm_Outorgado: {5}" + Environment.NewLine +
                        "TpInscOutorgado: {6}" + Environment.NewLine +
                        "NrInscOutorgado: {7}" + Environment.NewLine, this.ID, Tp_Inscricao, Nr_Inscricao, Nm_Certificado, Nm_Arquivo, Nm_Outorgado, TpInscOutorgado, NrInscOutorgado);
        }

        #endregion
    }
}
