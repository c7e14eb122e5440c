/*
 * Checks the ingress type with three independent tests whose messages can add up. Ativo servers
 * must have a nonzero type, the value must be defined in TipoDeIngresso, and it must belong to an
 * allowed subset. An undefined value always gets at least two messages, because it can match
 * neither a named member of the subset nor the MandatoEletivo exception.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;


namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class IdTipoIngressoNode : CriticaNode<ServidorDominio>
    {
        public IdTipoIngressoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            // Only Ativo records need a type. A 0 on an Inativo or Pensionista record passes this
            // test, and it also passes the subset test below, because 0 is listed there.
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Ativo && (Int32)item.IdTipoIngresso == 0)
            {
                string erro = string.Format("O campo \"Forma de Ingresso\" deve ser informado para servidores ativos. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                AdicionaCritica(erro);
            }
            if (Dominio.Enums.ValorExisteNoEnum(item.IdTipoIngresso, typeof(TipoDeIngresso)) == false)
            {
                string erro = string.Format("O campo \"Forma de Ingresso\" informado não existe na tabela \"Tipo de Ingresso\" {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                AdicionaCritica(erro);
            }
            // Zero is listed explicitly, so an unset type never triggers the subset message. Every
            // other accepted value is a named TipoDeIngresso member.
            bool ehTipoIngressoValido = ((Int32)item.IdTipoIngresso == 0
                                  || item.IdTipoIngresso == TipoDeIngresso.ConcursoPublico
                                  || item.IdTipoIngresso == TipoDeIngresso.TesteSeletivo
                                  || item.IdTipoIngresso == TipoDeIngresso.NomeacaoParaCargoEmComissaoDeServidorSemVinculo
                                  || item.IdTipoIngresso == TipoDeIngresso.ContratoTemporario
                                  || item.IdTipoIngresso == TipoDeIngresso.RetornoPorAnistia
                                  || item.IdTipoIngresso == TipoDeIngresso.ContratoAnteriorCF88
                                  || item.IdTipoIngresso == TipoDeIngresso.Reintegração
                                  || item.IdTipoIngresso == TipoDeIngresso.Readaptacao
                                  || item.IdTipoIngresso == TipoDeIngresso.Reversao
                                  || item.IdTipoIngresso == TipoDeIngresso.Recondução
                                  || item.IdTipoIngresso == TipoDeIngresso.Desaposentação
                                  || item.IdTipoIngresso == TipoDeIngresso.Recepcao);

            // This is the only extra case: MandatoEletivo is accepted only together with
            // IdCargoEletivo 13. MandatoEletivo with any other cargo reaches the message below,
            // and so does any other type outside the list.
            bool isCodigoTipoIngressoExceptionMandatoEletivoPresidente = item.IdCargoEletivo == 13 && item.IdTipoIngresso == TipoDeIngresso.MandatoEletivo;
            if (ehTipoIngressoValido == false && isCodigoTipoIngressoExceptionMandatoEletivoPresidente == false)
            {
                string erro = string.Format("Forma de Ingresso deve estar entre 0 e 11. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                AdicionaCritica(erro);
            }

            base.Processar(item, linha);

        }
    }
}
