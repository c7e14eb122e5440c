/*
 * Base class for batches. Subclasses fill in their segments, compute totals in PrepararRemessa and
 * report problems in ValidarRemessa. ObterSegmentos gathers the subclass's segment properties by
 * reflection and flattens the lists. It then orders the result so each segment is directly
 * followed by the segments whose Link points to it.
 */
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.Segmentos;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.Febraban.Lotes
{
    public abstract class Lote
    {
        public Lote(Banco banco, Empresa empresa, EmpresaEndereco enderecoEmpresa)
        {
        }
        public abstract void PrepararRemessa();
        public List<SegmentoBase> ObterSegmentos()
        {
            //Utiliza reflection para obter a lista de segmentos
            List<SegmentoBase> segmentos = new List<SegmentoBase>();

            // Selects properties typed as a SegmentoBase subclass and constructed List<>
            // properties. Their values are then turned into individual segments.
            foreach (var segmento in GetType().GetProperties().Where(x => x.PropertyType.IsSubclassOf(typeof(SegmentoBase)) || x.PropertyType.IsConstructedGenericType && x.PropertyType.GetGenericTypeDefinition() == typeof(List<>) && x.PropertyType.GetGenericArguments()[0].GetType().IsInstanceOfType(typeof(ISegmentoRemessa))))
            {
                object campo = segmento.GetValue(this, null);
                // List values are cast to IList and added item by item; single segment values are
                // added as they are.
                if (campo is System.Collections.IEnumerable)
                {
                    foreach (var item in (System.Collections.IList)campo)
                    {
                        segmentos.Add((SegmentoBase)item);
                    }
                }
                else
                {
                    segmentos.Add((SegmentoBase)campo);
                }
            }
            //Ordena de acordo com os links
            List<SegmentoBase> segmentosOrdenados = new List<SegmentoBase>();
            foreach (var segmento in segmentos)
            {
                // Example: with [A1, B1, C1] where B1.Link and C1.Link are A1, the loop adds A1
                // and then B1 and C1. When B1 and C1 come up later, nothing links to them and they
                // are already present, so they are not added again.
                var linksEncontrados = segmentos.Where(x => x.Link == segmento);
                if (linksEncontrados.Count() == 0 && !segmentosOrdenados.Exists(x => x == segmento))
                {
                    segmentosOrdenados.Add(segmento);
                }
                else
                {
                    if (!segmentosOrdenados.Exists(x => x == segmento))
                    {
                        segmentosOrdenados.Add(segmento);
                    }
                    segmentosOrdenados.AddRange(linksEncontrados);
                }
            }

            return segmentosOrdenados;
        }
        public abstract void ValidarRemessa(List<string> Erros);
    }
}
