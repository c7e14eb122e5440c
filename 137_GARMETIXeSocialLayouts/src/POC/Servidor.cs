/*
 * Serializable sample record with an age, name, decimal value, a Cargo and a list written as
 * repeated Enderecos elements. The constructor creates the Cargo and an empty list, so neither is
 * null right after construction.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.POC
{
    [System.Serializable]
    public class Servidor : IServidor
    {
        public Servidor()
        {
            this.Cargo = new Cargo();
            this.Enderecos = new List<CamposCritica>();

        }

        public int Idade { get; set; }
        public string Nome { get; set; }
        public Cargo Cargo { get; set; }
        
        [XmlElement(typeof(Endereco), ElementName = "Enderecos")]
        public List<CamposCritica> Enderecos { get; set; }
        public decimal Valor { get; set; }

        public int MyProperty { get; set; }
    }
}
