/*
 * Writes a list of records to a text file, one line per record. Each line joins the values of
 * every public property, in the order GetProperties returns them, with no separator. A
 * TxtAttribute on a property sets its field type, width and mask; a property without one is
 * written as its trimmed text at its natural length. An optional callback receives a
 * SettingsProcess at a set interval and can stop the export through Cancel.
 */
using Torravo.AdmDados.Common.Annotation;
using Torravo.AdmDados.Common.Domain;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace Torravo.AdmDados.Common.Serialize
{
    internal static class SerializeTXT
    {
        public static void Execute<M>(List<M> obj, string fileName, EventProcess<M> eventProcess)
        {
            // FileMode.Create overwrites any existing file at this path.
            using (System.IO.FileStream fs = new System.IO.FileStream(fileName, System.IO.FileMode.Create))
            using (System.IO.StreamWriter sr = new System.IO.StreamWriter(fs))
            {
                SettingsProcess sp = new SettingsProcess()
                {
                    Count = obj.Count,
                    Position = 1
                };

                int intInterval = 1;
                foreach (M regProcess in obj)
                {
                    if (eventProcess != null)
                    {
                        // The callback fires on every Interval-th record and on the last one. With
                        // Interval 3, intInterval runs 1, 2, 3, so 3 / 3 == 1 fires on the third
                        // record and resets the counter. With the default of 1, every record
                        // fires.
                        if ((intInterval / sp.Interval == 1) || obj.Last().Equals(regProcess))
                        {
                            eventProcess(sp);
                            intInterval = 1;
                        }
                        else
                        {
                            intInterval++;
                        }

                        // Position advances after the report, so the callback sees the 1-based
                        // index of the record about to be written.
                        sp.Position++;

                        // A cancel set by the callback stops the loop before this record is
                        // written, so the file holds only the earlier lines.
                        if (sp.Cancel)
                        {
                            break;
                        }
                    }

                    string stRegTxt = "";
                    var properties = regProcess.GetType().GetProperties();
                    for (int i = 0; i < properties.Length; i++)
                    {
                        System.Reflection.PropertyInfo property = properties[i];

                        // When a property has several TxtAttributes, only the first one is used.
                        object[] infos = property.GetCustomAttributes(typeof(TxtAttribute), true);

                        TipoCampo intTipoCampo = TipoCampo.Nenhum;
                        int intTamanho = 0;
                        string stMask = "";

                        if (infos.Count() > 0)
                        {
                            intTipoCampo = (from c in infos.Cast<TxtAttribute>()
                                            select (TxtAttribute)c).First().TipoCampo;

                            intTamanho = (from c in infos.Cast<TxtAttribute>()
                                          select (TxtAttribute)c).First().Tamanho;

                            stMask = (from c in infos.Cast<TxtAttribute>()
                                      select (TxtAttribute)c).First().Mascara;

                            // For an attribute left at Nenhum, String is set first and then
                            // replaced by Numerico for the listed integer and floating-point
                            // types.
                            if (intTipoCampo == TipoCampo.Nenhum)
                            {
                                intTipoCampo = TipoCampo.String;

                                if ((property.PropertyType == typeof(int))
                                        || (property.PropertyType == typeof(Int16))
                                        || (property.PropertyType == typeof(Int32))
                                        || (property.PropertyType == typeof(Int64))
                                        || (property.PropertyType == typeof(double))
                                        || (property.PropertyType == typeof(decimal))
                                        || (property.PropertyType == typeof(Single)))
                                {
                                    intTipoCampo = TipoCampo.Numerico;
                                }
                                else if(property.GetType()== typeof(DateTime))
                                {
                                    intTipoCampo = TipoCampo.DataHora;
                                }
                            }
                        }

                        string stConvertedValue = "";
                        // A null value becomes an empty string, which the padding then fills to
                        // the field width. Other values go through ToString, which uses the
                        // current culture, and are then trimmed.
                        if (property.GetValue(regProcess, null) != null)
                        {
                            stConvertedValue = property.GetValue(regProcess, null).ToString().Trim();
                        }

                        switch (intTipoCampo)
                        {
                            case TipoCampo.Numerico:
                                // Pads on the left with zeros, so 42 with Tamanho 5 gives "00042".
                                // A longer value is not cut and makes the line wider.
                                stConvertedValue = stConvertedValue.PadLeft(intTamanho, '0');
                                break;
                            case TipoCampo.DataHora:
                                if (stMask == string.Empty)
                                {
                                    stMask = "YYYYMMDD HH:mm:ss";
                                }

                                // The mask is the format string and the value's text is its only
                                // argument.
                                stConvertedValue = string.Format(stMask, stConvertedValue);
                                break;
                            case TipoCampo.Data:
                                if (stMask == string.Empty)
                                {
                                    stMask = "YYYYMMDD";
                                }

                                stConvertedValue = string.Format(stMask, stConvertedValue);
                                break;
                            case TipoCampo.Hora:
                                if (stMask == string.Empty)
                                {
                                    stMask = "HH:mm:ss";
                                }

                                stConvertedValue = string.Format(stMask, stConvertedValue);
                                break;

                            default:
                                // Strings and untyped fields are padded on the right with spaces,
                                // so "AB" with Tamanho 4 gives "AB  ". A Tamanho of 0 leaves the
                                // value unchanged.
                                stConvertedValue = stConvertedValue.PadRight(intTamanho, ' ');
                                break;
                        }

                        stRegTxt += stConvertedValue;
                    }

                    sr.Write(stRegTxt + System.Environment.NewLine);
                }
            }
        }
    }
}
