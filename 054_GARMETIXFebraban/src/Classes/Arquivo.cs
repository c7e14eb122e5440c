/*
 * Describes the file-level data that a file header writes out: the file type and the sequence
 * number passed to the constructor, plus the generation date and time. The layout version and
 * recording density are not stored. They are read from the BancoAttribute on the given Banco enum
 * member each time they are accessed.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.Helpers;
using System;

namespace GARMETIX.Febraban.Classes
{
    public class Arquivo
    {
        private readonly Banco _banco;
        public Arquivo(TipoArquivo tipoArquivo, Banco banco, int sequenciaNSA)
        {
            Codigo = tipoArquivo;
            _banco = banco;
            SequenciaNSA = sequenciaNSA;
        }

        #region "Propriedades"

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 1)]
        public TipoArquivo Codigo { get; set; }

        /// <summary>
        /// DataGeracao and HoraGeracao each call DateTime.Now separately, so two reads straddling a
        /// second or midnight can disagree.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.Data, 8)]
        public DateTime DataGeracao { get { return DateTime.Now; } }

        [Propriedade(0, TipoPropriedadeSaida.Hora, 6)]
        public DateTime HoraGeracao { get { return DateTime.Now; } }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 6)]
        public int SequenciaNSA { get; }

        /// <summary>
        /// Atributos returns null when the Banco member has no BancoAttribute, and this getter then
        /// throws NullReferenceException.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 3)]
        public int LayoutDoArquivo { get { return _banco.Atributos<BancoAttribute>().VersaoLeiauteArquivo; } }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 5)]
        public DensidadeGravacaoArquivo Densidade { get { return _banco.Atributos<BancoAttribute>().DensidadeGravacaoArquivo; } }

        #endregion
    }
}
