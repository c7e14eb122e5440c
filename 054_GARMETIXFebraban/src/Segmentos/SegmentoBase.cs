/*
 * Renders a segment into one fixed-width line by reflection. GerarLinhaRemessa collects the
 * segment's leaf properties, descending into nested objects such as Controle. For each it keeps
 * the PropriedadeAttribute that is valid for VersaoLeiauteLoteBanco, sorts the fields by Ordem and
 * joins each value formatted by its type, width and decimals. Properties without a matching
 * attribute are left out of the line. Subclasses only declare attributed properties; Remessa sets
 * the version, the lote and the record numbers before rendering.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.Helpers;
using GARMETIX.Febraban.Segmentos.Base;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace GARMETIX.Febraban.Segmentos
{
    public abstract class SegmentoBase
    {
        /// <summary>
        /// Remessa sets this only on lote segments. Fields whose attributes all start at a higher
        /// version are left out of the line.
        /// </summary>
        public int VersaoLeiauteLoteBanco { get; set; }
        /// <summary>
        /// Skipped by name when collecting fields, so a linked segment is never printed inside this
        /// one.
        /// </summary>
        public SegmentoBase Link { get; set; }
        public Controle Controle { get; set; }

        public SegmentoBase(TipoRegistro registro)
        {
            Controle = new Controle(registro);
        }
        /// <summary>
        /// Virtual, so a subclass can replace the generic reflection-based rendering.
        /// </summary>
        public virtual string GerarLinhaRemessa()
        {
            var propriedades = new List<Propriedade>();
            ObterPropriedades(this, propriedades);

            var props = propriedades.OrderBy(p => p.Ordem).ToList();

            return InternalGerarLinhaRemessa(props);
        }

        private void ObterPropriedades(object source, List<Propriedade> propriedades)
        {
            // Fields of a Controle object are numbered by the local counter ordem from 0; each
            // recursive call starts its own counter.
            var isControle = source.GetType().Name == "Controle";
            int ordem = 0;

            foreach (var prop in source.GetType().GetProperties())
            {
                if (prop.Name == "Link")
                {
                    continue;
                }

                // Non-serializable class properties are walked recursively. String is
                // serializable, so it is handled as a leaf value.
                if (prop.PropertyType.IsClass && !prop.PropertyType.IsSerializable)
                {
                    ObterPropriedades(prop.GetValue(source), propriedades);
                }
                else
                {
                    var propriedad = SelecionaPropriedadeConformeVersaoLeiauteBanco(prop);

                    if (propriedad != null)
                    {
                        // LayoutLote is overwritten with the segment's version before it is read,
                        // so the line always carries the version set in ObterSegmentos.
                        if (prop.Name == "LayoutLote")
                        {
                            prop.SetValue(source, VersaoLeiauteLoteBanco);
                        }
                        var valor = ObterValorDaPropriedade(source, prop);

                        // Controle fields take ordem, all other fields take the list size plus 3.
                        // If three Controle fields are collected first they get 0, 1 and 2, and
                        // the next field, added when the list holds 3, gets 6. OrderBy is stable,
                        // so equal values keep their collection order.
                        propriedades.Add(new Propriedade
                        {
                            Nome = prop.Name,
                            Propriedades = propriedad,
                            Valor = valor,
                            Ordem = isControle ? ordem : propriedades.Count() + 3
                        });

                        if (isControle)
                        {
                            ordem++;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Picks the attribute with the highest VersaoLoteInicial that does not exceed the
        /// segment's version. With attributes starting at 0 and 40, version 30 picks the first and
        /// version 45 the second; if none qualify, the result is null and the field is dropped.
        /// </summary>
        private PropriedadeAttribute SelecionaPropriedadeConformeVersaoLeiauteBanco(PropertyInfo prop)
        {
            var attributes = prop.GetCustomAttributes(typeof(PropriedadeAttribute), true).ToList();
            var versoes = new List<PropriedadeAttribute>();

            foreach (var attr in attributes)
            {
                versoes.Add((PropriedadeAttribute)attr);
            }

            foreach (var propriedade in versoes.OrderByDescending(x => x.VersaoLoteInicial).ToList())
            {
                if (propriedade.VersaoLoteInicial <= VersaoLeiauteLoteBanco)
                {
                    return propriedade;
                }
            }

            return null;
        }

        /// <summary>
        /// An enum prints the Valor of its ValorRetornoAttribute, or its integer value when it has
        /// none. A ValorRetornoAttribute on a non-enum property replaces the property's value
        /// entirely.
        /// </summary>
        private static object ObterValorDaPropriedade(object source, PropertyInfo prop)
        {
            var value = prop.GetValue(source);

            if (prop.PropertyType.IsEnum)
            {
                var atributoValorRetorno = EnumHelper.Atributos<ValorRetornoAttribute>((Enum)value);

                if (atributoValorRetorno != null)
                {
                    value = atributoValorRetorno.Valor;
                }
                else
                {
                    value = (int)value;
                }
            }
            else
            {
                var attrValorRetorno = prop.GetCustomAttributes(typeof(ValorRetornoAttribute), true);
                if (attrValorRetorno.Length > 0)
                {
                    value = ((ValorRetornoAttribute)attrValorRetorno[0]).Valor;
                }
            }

            return value;
        }

        /// <summary>
        /// Joins the fields in order with no separator, so the line length is the sum of the field
        /// widths.
        /// </summary>
        private string InternalGerarLinhaRemessa(List<Propriedade> props)
        {
            var remessa = string.Empty;

            foreach (var prop in props)
            {
                var valor = ObterValorDefault(prop);

                var linha = string.Empty;
                var atributoSaida = prop.Propriedades;

                switch (prop.Propriedades.Tipo)
                {
                    case TipoPropriedadeSaida.AlfaNumerico:
                        // Text is padded with spaces on the right and cut to the width. "ABC" at
                        // width 5 gives "ABC  "; at width 2 it gives "AB".
                        linha = valor.ToString().PadRight(atributoSaida.Tamanho).Substring(0, atributoSaida.Tamanho);
                        break;

                    case TipoPropriedadeSaida.Numerico:
                        // The integer part is zero-padded to Tamanho and the decimal part to
                        // Decimais, so the field is Tamanho + Decimais characters long.
                        if (atributoSaida.Decimais > 0)
                        {
                            var parteInteira = DecimalHelper.ParteInteira(decimal.Parse(valor.ToString()));
                            var parteDecimal = DecimalHelper.ParteDecimal(decimal.Parse(valor.ToString()), atributoSaida.Decimais);
                            linha = parteInteira.ToString().PadLeft(atributoSaida.Tamanho, '0');
                            linha += parteDecimal.ToString().PadLeft(atributoSaida.Decimais, '0');
                            linha = linha.Substring(0, atributoSaida.Tamanho + atributoSaida.Decimais);
                        }
                        else
                        {
                            // Zero-padded on the left and cut from the left: 42 at width 6 gives
                            // "000042", while 1234567 at width 6 gives "123456".
                            linha = valor.ToString().PadLeft(atributoSaida.Tamanho, '0').Substring(0, atributoSaida.Tamanho);
                        }
                        break;

                    case TipoPropriedadeSaida.Data:
                        // Se for data e estiver em branco, concatenar "0" em 8 dígitos.
                        if ((DateTime)valor == DateTime.MinValue)
                        {
                            linha = "0".PadLeft(8, '0');
                        }
                        else
                        {
                            // Day, month and four-digit year, eight digits in all.
                            linha = ((DateTime)valor).ToString("ddMMyyyy");
                        }
                        break;

                    case TipoPropriedadeSaida.Hora:
                        // 24-hour hours, minutes and seconds. There is no check for MinValue here,
                        // so a default value prints "000000".
                        linha = ((DateTime)valor).ToString("HHmmss");
                        break;
                }

                // A type not handled by the switch adds an empty string.
                remessa += linha;
            }

            return remessa;
        }

        /// <summary>
        /// A null value is replaced by the type's default. Text becomes empty, numbers become 0,
        /// and dates and times become DateTime.Now, so a null date prints the current date rather
        /// than zeros.
        /// </summary>
        private object ObterValorDefault(Propriedade prop)
        {
            if (prop.Valor != null)
            {
                return prop.Valor;
            }

            switch (prop.Propriedades.Tipo)
            {
                case TipoPropriedadeSaida.AlfaNumerico:
                    return string.Empty;
                case TipoPropriedadeSaida.Data:
                case TipoPropriedadeSaida.Hora:
                    return DateTime.Now;
                default:
                    return 0;
            }
        }
    }
}
