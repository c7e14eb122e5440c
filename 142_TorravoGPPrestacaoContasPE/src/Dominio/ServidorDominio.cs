/*
 * Plain property bag for one servant record: identification keys, address, contacts, documents,
 * parents, marital status and two sets of bank account fields. It has no behaviour of its own.
 * CriticasUtils.ObtemStringDadosCriticaServidor reads cdEmpresa, CPFServidor, cdMatricula,
 * sqContrato and NomeServidor from it to identify the record in critique text.
 */
using System;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class ServidorDominio
    {
        /// <summary>
        /// Int fields default to 0 when unset, which the critique text prints as company "0000".
        /// </summary>
        public int cdEmpresa { get; set; }

        public string cdMatricula { get; set; }

        public int sqContrato { get; set; }

        public string cdPessoa { get; set; }

        public string CPFServidor { get; set; }

        public string NomeServidor { get; set; }

        public string TipoLogradouro { get; set; }

        public string Logradouro { get; set; }

        public string Numero { get; set; }

        public string Complemento { get; set; }

        public string Bairro { get; set; }

        public string CEP { get; set; }

        public int cdUF { get; set; }

        public int cdMunicipio { get; set; }

        public string Municipio { get; set; }

        public string EnderecoUF { get; set; }

        public string Telefone { get; set; }

        public string Celular { get; set; }

        public Enums.EscolaridadePE Escolaridade { get; set; }

        public string Banco { get; set; }

        public string Agencia { get; set; }

        public string Conta { get; set; }

        public string DigitoConta { get; set; }

        public string RG { get; set; }

        public string RGOrgao { get; set; }

        public string RGUF { get; set; }

        /// <summary>
        /// DataNascimento is a non-nullable DateTime, so an unset birth date reads as
        /// DateTime.MinValue rather than null.
        /// </summary>
        public DateTime DataNascimento { get; set; }

        public string Sexo { get; set; }

        public string TituloEleitor { get; set; }

        public string OrgaoClasseNumero { get; set; }

        public string OrgaoClasseNome { get; set; }

        public string OrgaoClasseUF { get; set; }

        public string PaiCPF { get; set; }

        public string PaiNome { get; set; }

        public string MaeCPF { get; set; }

        public string MaeNome { get; set; }

        public Enums.TipoEstadoCivilPE EstadoCivil { get; set; }

        /// <summary>
        /// This is a second set of bank fields, kept separate from Banco, Agencia, Conta and
        /// DigitoConta above.
        /// </summary>
        public string BancoFunc { get; set; }

        public string AgenciaFunc { get; set; }

        public string ContaFunc { get; set; }

        public string DigitoContaFunc { get; set; }
    }
}
