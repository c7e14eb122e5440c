/*
 * Declares enums for field kinds and alignment, and an attribute that holds a field kind, a length
 * and a mask. TxtAttribute has no AttributeUsage, so the default targets apply.
 */
using System;

namespace Torravo.AdmDados.Common.Annotation
{
    public enum TipoCampo
    {
        Nenhum = 0,
        String = 1,
        Numerico = 2,
        Data = 3,
        DataHora = 4,
        Hora = 5
    }

    public enum Alinhamento
    {
        Nenhum = 0,
        Direita = 1,
        Esquerda = 2
    }

    public sealed class TxtAttribute : Attribute
    {
        public TipoCampo TipoCampo { get; set; }

        public int Tamanho { get; set; }

        public string Mascara { get; set; }
    }
}
