using System;
using System.Linq;
using System.Text;
using System.Security.Cryptography;
using JALTENOR.AR.Repositorio;
using System.IO;

namespace JALTENOR.AR.Aplicacao
{
    public class Criptografia
    {
        private TripleDESCryptoServiceProvider TripleDes = new TripleDESCryptoServiceProvider();

        public Criptografia(string chave)
        {
            // Inicia o objeto TripleDES com a chave
            // informada e um IV derivado de uma string vazia.
            TripleDes.Key = TruncarHash(chave, TripleDes.KeySize / 8);
            TripleDes.IV = TruncarHash("", TripleDes.BlockSize / 8);
        }

        public string CriptografarDados(string texto)
        {
            // Codifica o texto em Unicode
            byte[] buffer = ASCIIEncoding.Unicode.GetBytes(texto);

            MemoryStream ms = new MemoryStream();

            // Prepara o objeto para criptografa os dados
            CryptoStream cs = new CryptoStream(ms,
            TripleDes.CreateEncryptor(), CryptoStreamMode.Write);

            // Criptografa os dados
            cs.Write(buffer, 0, buffer.Length);
            cs.FlushFinalBlock();

            // Retorna os dados criptografados como uma
            // string Base 64 para poder salvar em arquivos
            // textos e gravar em base de dados
            return Convert.ToBase64String(ms.ToArray());
        }
        public string DescriptografarDados(string texto)
        {
            if (string.IsNullOrEmpty(texto))
            {
                return texto;
            }

            // Codifica a string Base 64 de entrada em um array
            byte[] buffer = Convert.FromBase64String(texto);

            MemoryStream ms = new MemoryStream();

            // Prepara o objeto para descriptografa os dados
            CryptoStream cs = new CryptoStream(ms,
            TripleDes.CreateDecryptor(), CryptoStreamMode.Write);

            // Descriptografa os dados
            cs.Write(buffer, 0, buffer.Length);
            cs.FlushFinalBlock();

            // Retorna os dados descriptografado como uma
            // string usando codificação Unicode
            return ASCIIEncoding.Unicode.GetString(ms.ToArray());
        }

        private byte[] TruncarHash(string chave, int tamanho)
        {

            SHA1CryptoServiceProvider sha1 = new SHA1CryptoServiceProvider();

            // Gera o hash da chave
            byte[] bytes = ASCIIEncoding.Unicode.GetBytes(chave);
            byte[] hash = sha1.ComputeHash(bytes);

            // Redimensiona o hash para o tamanho especificado
            byte[] retorno = hash;
            hash = new byte[tamanho - 1 + 1];
            if (retorno != null)
                Array.Copy(retorno, hash, Math.Min((tamanho - 1 + 1), retorno.Length));

            return hash;

        }


    }
}
