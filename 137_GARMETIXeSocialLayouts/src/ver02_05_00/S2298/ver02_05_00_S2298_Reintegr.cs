namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2298
{
    using System;

    /// <summary>
    /// Reintegra&#231;&#227;o
    /// </summary>
    public interface ITIdeVinculoNisObrig
    {
        /// <summary>
        /// Campo tipo c1:TCPFcom tamanho m&#225;ximo =  [11] (v002.04.00).
        /// &#201; necess&#225;rio n&#227;o haver uma matr&#237;cula em rela&#231;&#227;o ao mesmo CPF.
        /// </summary>
        string cpfTrab { get; set; }

        /// <summary>
        /// Campo tipo C com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30] (v002.04.01).
        /// Matr&#237;cula do trabalhador.
        /// </summary>
        string matricula { get; set; }

        /// <summary>
        /// Campo tipo s1:TNit com tamanho fixo =  [11].
        /// N&#250;mero de Identifica&#231;&#227;o do Trabalhador (Nis).
        /// &#201; necess&#227;rio n&#227;o haver uma matr&#237;cula em rela&#231;&#227;o ao mesmo NIT.
        /// </summary>
        string nisTrab { get; set; }
    }

    public interface IeSocial
    {
        /// <summary>
        /// The property is typed by the concrete class eSocialEvtReintegr, not by
        /// IeSocialEvtReintegr, so anything assigned here must be that class or derive from it.
        /// </summary>
        eSocialEvtReintegr evtReintegr { get; set; }
    }

    /// <summary>
    /// Reintegra&#231;&#227;o
    /// </summary>
    public interface IeSocialEvtReintegr
    {
        /// <summary>
        /// Campo tipo p1:TIdEvento com tamanho fixo =  [36] (v002.03.00).
        /// Identificador &#250;nico de cada evento enviado pelo sistema do empregador.
        /// O formato de preenchimento do campo Id deve ser igual ao definido para o preenchimento
        /// do atributo "Id" de tipo "ID", conforme especificado pelos padr&#245;es do processo de
        /// "Assinatura Digital de Documentos Eletr&#244;nicos de Interesse do SPED":
        /// 
        ///       TIpoCampo         TidEvento
        ///       Ocorrencias       1:1
        ///       Tipo              String
        ///       Tamanho           36 (fixo)
        ///       
        /// Padr&#227;o      TXS
        /// 
        /// O campo &quot;Id&quot; do evento corresponde ao identificador da tag &lt;evtXXXXXX&gt; a ser
        /// assinada por ocasi&#227;o da gera&#231;&#227;o da assinatura digital, sendo que o Id do evento dever&#225;:
        /// - em eventos envio de lote:
        ///   - O Id do evento ser&#225; o Id da tag &lt;eSocial&gt;;
        /// - em eventos de envio por tipo de evento:
        ///   - O Id do evento ser&#225; o Id da tag &lt;eSocial&gt;;
        /// - em eventos de retorno de lote:
        ///   - o Id do evento ser&#225; o Id da tag &lt;evtTotal&gt;.
        /// </summary>
        string Id { get; set; }

        /// <summary>
        /// The employer block is the shared Comuns type, so a change to TEmpregador alters every
        /// event that uses it, not only reinstatement.
        /// </summary>
        GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

        /// <summary>
        /// The event header is the shared Comuns TIdeEveTrab, the same type the dismissal and
        /// no-bond events use.
        /// </summary>
        GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ideEvento { get; set; }

        /// <summary>
        /// This file has no using for Comuns, so TIdeVinculoNisObrig resolves to the type in this
        /// S2298 namespace. That type carries cpfTrab, matricula and nisTrab. The dismissal event
        /// names the Comuns type in full instead, and qualifying this one the same way would change
        /// which type is bound.
        /// </summary>
        TIdeVinculoNisObrig ideVinculo { get; set; }

        /// <summary>
        /// This holds the reinstatement details. Its date fields are DateTime and cannot be null,
        /// so an unset date reads as default(DateTime) rather than as absent.
        /// </summary>
        eSocialEvtReintegrInfoReintegr infoReintegr { get; set; }
    }

    public interface IeSocialEvtReintegrInfoReintegr
    {
        /// <summary>
        /// Campo tipo XS:date com tamanho fixo =  [10].
        /// Data de ocorr&#234;ncia do evento.
        /// </summary>
        DateTime dtEfeito { get; set; }

        /// <summary>
        /// Campo tipo XS:date com tamanho fixo =  [10].
        /// Data efetiva do retorno. Deve ser igual ou posterior &#224; data de ocorr&#234;ncia do evento.
        /// </summary>
        DateTime dtEfetRetorno { get; set; }

        /// <summary>
        /// Campo tipo e2:TIndPagtoJuiz com tamanho fixo =  [1].
        /// Pagamento em raz&#227;o de decis&#227;o judicial. Conte&#250;do lista fechada, observar
        /// regras de preenchimento:
        /// 0 &#8211; Pagamento n&#227;o efetuado por decis&#227;o judicia (anistia, indeniza&#231;&#227;o por acidente de trabalho ou doen&#231;&#227;o profissional,
        ///     para fins apenas de prorroga&#231;&#227;o do benef&#237;cio seguro-desemprego);
        /// 1 &#8211; Pagamento efetuado em raz&#227;o de decis&#227;o judicial.
        /// </summary>
        string indPagtoJuizo { get; set; }

        /// <summary>
        /// Campo tipo e2:TLeiAnistia com tamanho m&#237;nimo =  [7] e tamanho m&#225;ximo =  [10].
        /// N&#250;mero da Lei que concedeu reintegra&#231;&#227;o como anistiado pol&#237;tico, em raz&#227;o genericamente de
        /// atividades contr&#225;rias &#224; seguran&#231;a nacional ou de tr&#225;fico de animais da fauna silvestre brasileira.
        /// &#201; obrigat&#243;rio o preenchimento quando o evento tratar-se de reintegra&#231;&#227;o de anistiado.
        /// Formato (v002.04.00 &#8211; para fins de homologa&#231;&#227;o do evento S-2298)
        /// Lei n&#250;mero, seguida do Ano, com a separa&#231;&#227;o atualmente existente nos atos legais e na norma original,
        /// do tipo &#8211; 12.337/10
        /// </summary>
        string nrLeiAnistia { get; set; }

        /// <summary>
        /// Campo tipo e2:TProcJud com tamanho fixo =  [20].
        /// N&#250;mero do processo judicial. Caso preenchido, deve ser v&#225;lido (validar conforme
        /// aplica&#231;&#227;o dos algoritmos da Senten&#231;a Judicial conforme Norma em responsabilidade
        /// do CNJ).
        /// </summary>
        string nrProcJud { get; set; }

        /// <summary>
        /// Campo tipo e2:TTpReint com tamanho fixo =  [1] (v002.04.02).
        /// Tipo de reintegra&#231;&#227;o.
        /// </summary>
        sbyte tpReint { get; set; }
    }
}
