/*
 * Class-level attribute that pairs a Banco with a batch layout version number; AllowMultiple lets
 * one class list several banks, each with its own version.
 */
using GARMETIX.Febraban.Enums;
using System;

namespace GARMETIX.Febraban.AtributosCustomizados
{
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public class VersaoLoteAttribute : Attribute
    {
        public VersaoLoteAttribute(Banco banco, int versao)
        {
            Banco = banco;
            Versao = versao;
        }

        public Banco Banco { get; set; }

        public int Versao { get; set; }
    }
}
