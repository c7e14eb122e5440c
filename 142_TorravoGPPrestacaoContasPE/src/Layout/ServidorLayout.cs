/*
 * XML item for one server or pensioner, carrying the ItemServidor root name. It covers
 * identification, address, contacts, schooling, bank details, documents, professional body,
 * parents and marital status. Most strings carry a CustomStringLength limit, CustomRequired marks
 * the mandatory fields, and every message ends with a {0} placeholder. CPFServidor carries
 * CampoChave in place of validators, and PaiCPF and MaeCPF carry no attributes at all.
 */
using System.Xml.Serialization;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    [XmlRoot("ItemServidor", ElementName = "ItemServidor")]
    public class ServidorLayout : ItemLayout
    {
        /// <summary>
        /// Marked with CampoChave and with no validator, so these attributes apply no length or
        /// presence check to it.
        /// </summary>
        [CampoChave]
        public string CPFServidor { get; set; }
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Nome completo do servidor ou pensionista\" é de 255 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Nome completo do servidor ou pensionista\" é obrigatório. {0}")]
        public string NomeServidor { get; set; }
        /// <summary>
        /// In the address block, Logradouro, Numero, Bairro, CEP, Municipio and EnderecoUF are
        /// required and Complemento is optional. CEP is capped at 8 characters, Municipio at 7 and
        /// EnderecoUF at 2.
        /// </summary>
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Logradouro\" é de 255 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Logradouro\" é obrigatório. {0}")]
        public string Logradouro { get; set; }
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Número Endereço\" é de 255 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Número Endereço\" é obrigatório. {0}")]
        public string Numero { get; set; }
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Complemento\" é de 255 posições. {0}")]
        public string Complemento { get; set; }
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Bairro\" é de 255 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Bairro\" é obrigatório. {0}")]
        public string Bairro { get; set; }
        /// <summary>
        /// With an 8-character cap, a digit-only value such as "12345678" fits, while a dashed form
        /// such as "12345-678" has 9 characters and fails.
        /// </summary>
        [CustomStringLength(8, ErrorMessage = "Tamanho máximo para o campo \"CEP\" é de 8 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"CEP\" é obrigatório. {0}")]
        public string CEP { get; set; }
        [CustomStringLength(7, ErrorMessage = "Tamanho máximo para o campo \"Município\" é de 7 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Município\" é obrigatório. {0}")]
        public string Municipio { get; set; }                                                                                                                                                                                                        
        [CustomStringLength(2, ErrorMessage = "Tamanho máximo para o campo \"UF do Endereço\" é de 02 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"UF do Endereço\" é obrigatório. {0}")]
        public string EnderecoUF { get; set; }
        /// <summary>
        /// Telefone and Celular are optional and capped at 15 characters each.
        /// </summary>
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Número Telefone Fixo\" é de 15 posições. {0}")]
        public string Telefone { get; set; }
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Número Telefone Celular\" é de 15 posições. {0}")]
        public string Celular { get; set; }
        [CustomRequired(ErrorMessage = "O campo \"Escolaridade\" é obrigatório. {0}")]
        public int Escolaridade { get; set; }
        /// <summary>
        /// Bank fields are optional: Banco allows up to 3 characters, Agencia up to 10 and Conta up
        /// to 12. None has a format pattern, so values with separators pass as long as they fit.
        /// </summary>
        [CustomStringLength(3, ErrorMessage = "Tamanho máximo para o campo \"Banco\" é de 03 posições. {0}")]
        public string Banco { get; set; }
        [CustomStringLength(10, ErrorMessage = "Tamanho máximo para o campo \"Agência Bancária\" é de 10 posições. {0}")]
        public string Agencia { get; set; }
        [CustomStringLength(12, ErrorMessage = "Tamanho máximo para o campo \"Conta Bancária\" é de 12 posições. {0}")]
        public string Conta { get; set; }
        /// <summary>
        /// RG, RGOrgao and RGUF are optional document fields limited to 15, 15 and 2 characters.
        /// </summary>
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"RG do servidor ou pensionista\" é de 15 posições. {0}")]
        public string RG { get; set; }
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Sigla do órgão emissor do RG\" é de 15 posições. {0}")]
        public string RGOrgao { get; set; }
        [CustomStringLength(2, ErrorMessage = "Tamanho máximo para o campo \"UF do órgão emissor do RG\" é de 02 posições. {0}")]
        public string RGUF { get; set; }
        /// <summary>
        /// Required but kept as a string with no length or format rule, so these attributes do not
        /// check its date format.
        /// </summary>
        [CustomRequired(ErrorMessage = "O campo \"Data de nascimento\" é obrigatório. {0}")]
        public string DataNascimento { get; set; }
        [CustomStringLength(1, ErrorMessage = "Tamanho máximo para o campo \"Sexo\" é de 01 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Sexo\" é obrigatório. {0}")]
        public string Sexo { get; set; }
        /// <summary>
        /// TituloEleitor is optional with a 15-character cap. The professional body fields below
        /// are optional too: the number allows up to 10 characters, the name up to 255 and the UF
        /// up to 2.
        /// </summary>
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Título de eleitor\" é de 15 posições. {0}")]
        public string TituloEleitor { get; set; }
        [CustomStringLength(10, ErrorMessage = "Tamanho máximo para o campo \"Número do órgão de classe\" é de 10 posições. {0}")]
        public string OrgaoClasseNumero { get; set; }
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Nome do órgão de classe\" é de 255 posições. {0}")]
        public string OrgaoClasseNome { get; set; }
        [CustomStringLength(2, ErrorMessage = "Tamanho máximo para o campo \"UF do órgão de classe\" é de 02 posições. {0}")]
        public string OrgaoClasseUF { get; set; }
        /// <summary>
        /// PaiCPF and MaeCPF have no attributes, so any value, or none, passes these validators.
        /// The parents' names are optional and capped at 255 characters.
        /// </summary>
        public string PaiCPF { get; set; }
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Nome do pai\" é de 255 posições. {0}")]
        public string PaiNome { get; set; }
        public string MaeCPF { get; set; }
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Nome da mãe\" é de 255 posições. {0}")]
        public string MaeNome { get; set; }
        [CustomRequired(ErrorMessage = "O campo \"Estado Civil\" é obrigatório. {0}")]
        public int EstadoCivil { get; set; }
    }
}
