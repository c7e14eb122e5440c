/*
 * Builds the servidor layout list from domain records, one output per person rather than one per
 * input row. Because consecutive rows with the same CPF are skipped, input has to arrive grouped
 * by CPF. Each kept row is mapped field by field: optional text fields turn null when blank, enums
 * become integers, the bank code is zero-padded and the birth date becomes yyyy-MM-dd text.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.Servidor
{
    public class ConversorServidor : IConversor<ServidorDominio, ServidorLayout>
    {
        public IEnumerable<ServidorLayout> Converter(IEnumerable<ServidorDominio> lstDominio)
        {
            // Holds the CPF of the previous row, so that a row can be compared with the one just
            // before it.
            string CPF = "";

            var lstLayout = new List<ServidorLayout>();
            foreach (var item in lstDominio)
            {
                // Only neighbours are compared. For CPFs A, A, B, A the output is A, B, A, so
                // ungrouped input still produces repeated people. Of each run, only the first
                // row's data is used.
                if (item.CPFServidor != CPF)
                {
                    lstLayout.Add(ConverterServidor(item));
                }
                // Updated for every row, kept or skipped, so a whole run of equal CPFs collapses
                // to its first row.
                CPF = item.CPFServidor;
            }
            return lstLayout;
        }

        public static ServidorLayout ConverterServidor(ServidorDominio item)
        {
            ServidorLayout layout = new ServidorLayout();
            layout.CPFServidor = item.CPFServidor;
            layout.NomeServidor = item.NomeServidor;
            layout.Logradouro = item.Logradouro;
            layout.Numero = item.Numero;
            layout.Complemento = string.IsNullOrWhiteSpace(item.Complemento) ? null : item.Complemento;
            layout.Bairro = item.Bairro;
            layout.CEP = item.CEP;
            layout.Municipio = item.Municipio;
            layout.EnderecoUF = item.EnderecoUF;
            layout.Telefone = string.IsNullOrWhiteSpace(item.Telefone) ? null : item.Telefone;
            layout.Celular = string.IsNullOrWhiteSpace(item.Celular) ? null : item.Celular;
            layout.Escolaridade = (int)item.Escolaridade;
            // Banco must be non-null, since PadLeft is called on it directly. "1" becomes "001";
            // codes of three characters or more are unchanged.
            layout.Banco = item.Banco.PadLeft(3, '0');
            layout.Agencia = item.Agencia;
            layout.Conta = item.Conta;
            layout.RG = item.RG;
            layout.RGOrgao = item.RGOrgao;
            layout.RGUF = item.RGUF;
            layout.DataNascimento = item.DataNascimento.ToString("yyyy-MM-dd");
            layout.Sexo = item.Sexo;
            // Identity, class-registration and parent fields follow the same rule: empty or
            // whitespace-only text becomes null.
            layout.TituloEleitor = string.IsNullOrWhiteSpace(item.TituloEleitor) ? null : item.TituloEleitor;
            layout.OrgaoClasseNumero = string.IsNullOrWhiteSpace(item.OrgaoClasseNumero) ? null : item.OrgaoClasseNumero;
            layout.OrgaoClasseNome = string.IsNullOrWhiteSpace(item.OrgaoClasseNome) ? null : item.OrgaoClasseNome;
            layout.OrgaoClasseUF = string.IsNullOrWhiteSpace(item.OrgaoClasseUF) ? null : item.OrgaoClasseUF;
            layout.PaiCPF = string.IsNullOrWhiteSpace(item.PaiCPF) ? null : item.PaiCPF;
            layout.PaiNome = string.IsNullOrWhiteSpace(item.PaiNome) ? null : item.PaiNome;
            layout.MaeCPF = string.IsNullOrWhiteSpace(item.MaeCPF) ? null : item.MaeCPF;
            layout.MaeNome = string.IsNullOrWhiteSpace(item.MaeNome) ? null : item.MaeNome;
            layout.EstadoCivil = (int)item.EstadoCivil;

            return layout;
        }

    }
}
