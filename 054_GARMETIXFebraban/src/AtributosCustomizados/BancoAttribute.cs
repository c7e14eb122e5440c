/*
 * Attribute for enum fields that records fixed per-bank values: numeric code, name, file layout
 * version, recording density, ISPB number and file extension. Each value is copied unchanged into
 * a settable property.
 */
using GARMETIX.Febraban.Enums;
using System;

namespace GARMETIX.Febraban.AtributosCustomizados
{
    [AttributeUsage(AttributeTargets.Field)]
    public class BancoAttribute : Attribute
    {
        /// <summary>
        /// The extension defaults to TXT when omitted; one Banco member overrides it with REM.
        /// </summary>
        public BancoAttribute(int codigo, string nome, int versaoLeiauteArquivo, DensidadeGravacaoArquivo densidadeGravacaoArquivo, int codigoISPB, string extensaoArquivo = "TXT")
        {
            Codigo = codigo;
            Nome = nome;
            VersaoLeiauteArquivo = versaoLeiauteArquivo;
            DensidadeGravacaoArquivo = densidadeGravacaoArquivo;
            CodigoISPB = codigoISPB;
            ExtensaoArquivo = extensaoArquivo;
        }

        public int Codigo { get; set; }

        public string Nome { get; set; }

        public int VersaoLeiauteArquivo { get; set; }

        public DensidadeGravacaoArquivo DensidadeGravacaoArquivo { get; set; }

        public int CodigoISPB { get; set; }

        public string ExtensaoArquivo { get; set; }
    }
}
