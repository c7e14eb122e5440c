/*
 * Concrete payment batch built from a header, lists of A, B and C detail segments, and a trailer.
 * PrepararRemessa collects the segments through ObterSegmentos. It then fills the trailer with the
 * count of batch-type records and the sum of the A payment amounts. Segments and their links must
 * therefore be in place before it is called. ValidarRemessa appends messages to the caller's list
 * instead of throwing, so an empty list after the call means every check passed.
 */
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.Lotes.Base;
using GARMETIX.Febraban.Segmentos;
using GARMETIX.Febraban.Segmentos.Lotes.Headers;
using GARMETIX.Febraban.Segmentos.Lotes.Trailers;
using GARMETIX.Febraban.Segmentos.Remessa;
using System;
using System.Collections.Generic;
using System.Linq;
using LoteBase = GARMETIX.Febraban.Lotes.Base.PagtoCredCcChequeOpDocPagtoAutenticacao;
using HeaderLote = GARMETIX.Febraban.Segmentos.Lotes.Headers.PagtoCredCcChequeOpDocPagtoAutenticacao;
using TrailerLote = GARMETIX.Febraban.Segmentos.Lotes.Trailers.PagtoCredCcChequeOpDocPagtoAutenticacao;

namespace GARMETIX.Febraban.Lotes.Remessa
{
    public class PagtoCredCcChequeOpDocPagtoAutenticacao : LoteBase
    {
        public PagtoCredCcChequeOpDocPagtoAutenticacao(Banco banco, Empresa empresa, EmpresaEndereco enderecoEmpresa) : base(banco, empresa, enderecoEmpresa)
        {
            Header = new HeaderLote(empresa, enderecoEmpresa);
            SegmentosA = new List<SegmentoA>();
            SegmentosB = new List<SegmentoB>();
            SegmentosC = new List<SegmentoC>();
            Trailer = new TrailerLote();
        }

        public HeaderLote Header { get; set; }
        public List<SegmentoA> SegmentosA { get; set; }
        public List<SegmentoB> SegmentosB { get; set; }

        /// <summary>
        /// The C list may stay empty; validation only requires that any C segments present have a
        /// Link.
        /// </summary>
        [SegmentoOpcional]
        public List<SegmentoC> SegmentosC { get; set; }
        public TrailerLote Trailer { get; set; }

        #region "Remessa"
        public override void PrepararRemessa()
        {
            List<SegmentoBase> segmentos = ObterSegmentos();

            Trailer.QtdeRegistros = ApurarQuantidadeRegistros(segmentos);
            Trailer.Valor = ApurarTotal(segmentos);
            // The currency quantity total is always written as zero.
            Trailer.QtdeMoeda = 0M;
        }

        private decimal ApurarTotal(List<SegmentoBase> segmentos)
        {
            // Sums over SegmentosA directly, so B and C segments add nothing to the total.
            return SegmentosA.Sum(x => x.Credito.ValorPagamento);
        }

        private int ApurarQuantidadeRegistros(List<SegmentoBase> segmentos)
        {
            //Conta a quantidade exata de registros de pagamento, pode conter outros registros, mas que não são do Lote
            TipoRegistro[] registrosDoLote = new TipoRegistro[] { TipoRegistro.HeaderDeLote, TipoRegistro.RegistrosIniciaisDoLote, TipoRegistro.Detalhe, TipoRegistro.RegistrosFinaisDoLote, TipoRegistro.TrailerDeLote };
            // Counts segments whose record type is one of the five batch types, which excludes the
            // file header and trailer types. For example, two A and two B segments, each a
            // Detalhe, count 4, plus one for each batch header or trailer whose Controle.Registro
            // is a batch type.
            return segmentos.Where(x => Array.IndexOf(registrosDoLote, x.Controle.Registro) > -1).Count();
        }
        #endregion

        #region Validacoes
        public override void ValidarRemessa(List<string> Erros)
        {
            ValidarRegistros(Erros);
        }

        private void ValidarRegistros(List<string> erros)
        {

            // A and B must match in count; which A each B links to is not compared here.
            if (SegmentosA.Count() != SegmentosB.Count())
            {
                erros.Add($"A quantidade de registros do segmento A e B (Obrigatórios) são diferentes.");
            }
            // A B or C segment with a null Link is reported; the target of a non-null Link is not
            // checked.
            if (SegmentosB.Where(x => x.Link == null).Any())
            {
                erros.Add(String.Concat("Existem registros do segmento B não linkados ao segmento A."));
            }
            if (SegmentosC.Where(x => x.Link == null).Any())
            {
                erros.Add(String.Concat("Existem registros do segmento C não linkados ao segmento A."));
            }
        }
        #endregion
    }
}
