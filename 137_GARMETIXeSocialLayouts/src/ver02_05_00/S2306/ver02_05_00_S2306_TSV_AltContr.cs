namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2306
{
    using GARMETIX.eSocial.Layouts.Comuns;
    using System;

    /// <summary>
    /// Tabela de Eventos N&#227;o Peri&#243;dicos
    /// </summary>
    public interface IS2306
    {
        /// <summary>
        /// The root is typed by the concrete class eSocialEvtTSVAltContr.
        /// </summary>
        eSocialEvtTSVAltContr evtTSVAltContr { get; set; }
    }

    /// <summary>
    /// This mirrors IS2306 with the same concrete type.
    /// </summary>
    public interface IeSocial
    {
        /// <summary>
        /// This is the contract change for a worker without an employment bond.
        /// </summary>
        eSocialEvtTSVAltContr evtTSVAltContr { get; set; }
    }

    /// <summary>
    /// Altera&#231;&#227;o de Contrato
    /// </summary>
    public interface IeSocialEvtTSVAltContr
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
        /// The employer comes from Comuns.
        /// </summary>
        TEmpregador ideEmpregador { get; set; }

        /// <summary>
        /// The header comes from Comuns.
        /// </summary>
        TIdeEveTrab ideEvento { get; set; }

        /// <summary>
        /// Campo tipo tpTrabSemVinc com tamanho fixo =  [1].
        /// </summary>
        eSocialEvtTSVAltContrIdeTrabSemVinculo ideTrabSemVinculo { get; set; }

        /// <summary>
        /// This holds the change date and the complementary data that changed.
        /// </summary>
        eSocialEvtTSVAltContrInfoTSVAlteracao infoTSVAlteracao { get; set; }
    }

    /// <summary>
    /// Trabalhador sem v&#237;nculo de emprego
    /// </summary>
    public interface IeSocialEvtTSVAltContrIdeTrabSemVinculo
    {
        /// <summary>
        /// Campo tipo e2:TCodigo com tamanho fixo =  [3].
        /// </summary>
        string codCateg { get; set; }

        /// <summary>
        /// Campo tipo tpCPF com tamanho fixo =  [11].
        /// CPF do trabalhador
        /// </summary>
        string cpfTrab { get; set; }
    }

    /// <summary>
    /// Informa&#231;&#245;es da Altera&#231;&#227;o Trabalhador Sem V&#237;nculo de Emprego/Estatut&#225;rio
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracao
    {
        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// Data de ocorr&#234;ncia da Altera&#231;&#227;o dos dados do Trabalhador sem V&#237;nculo de
        /// emprego/estatut&#225;rio. (e2:TDtAlteracaoTSV)
        /// </summary>
        DateTime dtAlteracao { get; set; }

        /// <summary>
        /// The blocks inside are optional references, so only the blocks that are set carry data.
        /// </summary>
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares infoComplementares { get; set; }
    }

    /// <summary>
    /// Informa&#231;&#245;es complementares do trabalhador
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares
    {
        /// <summary>
        /// Campo tipo e2:TAlteracaoCnoCargoFuncao com tamanho fixo =  [0] (v002.03.00).
        /// </summary>
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao cargoFuncao { get; set; }

        /// <summary>
        /// This repeats the intern fields of the start event but uses its own types.
        /// </summary>
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario infoEstagiario { get; set; }

        /// <summary>
        /// This is the same shared Comuns TRemun as in the start event.
        /// </summary>
        TRemun remuneracao { get; set; }
    }

    /// <summary>
    /// The names are 1 to 30 characters. The CBO codes are fixed at 6 characters and kept as
    /// strings.
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao
    {
        /// <summary>
        /// Campo tipo e2:TtabCargo com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// </summary>
        string nmCargo { get; set; }

        /// <summary>
        /// Campo tipo e2:TCodCBO com tamanho fixo =  [6]. TCODCBO preenchido do n&#237;vel de acordo
        /// com as orienta&#231;&#245;es do MTE.
        /// </summary>
        string CBOCargo { get; set; }

        /// <summary>
        /// Campo tipo e2:TtabFuncao com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [30].
        /// </summary>
        string nmFuncao { get; set; }

        /// <summary>
        /// Campo tipo e2:TCodCBO com tamanho fixo =  [6].
        /// </summary>
        string CBOFuncao { get; set; }
    }

    /// <summary>
    /// This has the same fields as the intern block of the start event. A change here does not
    /// reach the start event.
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario
    {
        /// <summary>
        /// Campo tipo e2:TAgenteIntegInfo com tamanho fixo =  [0] (v002.03.00).
        /// </summary>
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao ageIntegracao { get; set; }

        /// <summary>
        /// Campo tipo e2:TAreaAtuacaoEstagio com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [255].
        /// </summary>
        string areaAtuacao { get; set; }

        /// <summary>
        /// Campo tipo xs:date com tamanho fixo =  [10].
        /// Data prevista para o t&#233;rmino do est&#225;gio.
        /// </summary>
        DateTime dtPrevTerm { get; set; }

        /// <summary>
        /// Campo tipo e2:TInstEnsinoInfo com tamanho fixo =  [0] (v002.03.00).
        /// </summary>
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino instEnsino { get; set; }

        /// <summary>
        /// Campo tipo e2:TNatEstagio com tamanho fixo =  [1]. Conte&#250;do lista fechada, observar
        /// regras de preenchimento:
        /// 
        /// O &#8211; Obrigat&#243;rio
        /// 
        /// N &#8211; N&#227;o Obrigat&#243;rio
        /// </summary>
        string natEstagio { get; set; }

        /// <summary>
        /// Campo tipo e2:TNivelEstagio com tamanho fixo =  [1].
        /// N&#237;vel do est&#225;gio.
        /// </summary>
        sbyte nivEstagio { get; set; }

        /// <summary>
        /// Campo tipo e2:TNumAptoliceSegurancaObrigatorio com tamanho m&#237;nimo =  [1] e tamanho m&#225;ximo =  [80] (v002.04.01).
        /// </summary>
        string nrApol { get; set; }

        /// <summary>
        /// This holds the supervisor's CPF, which is 11 characters, and name, which is 0 to 70
        /// characters.
        /// </summary>
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio supervisorEstagio { get; set; }

        /// <summary>
        /// Campo tipo e2:TValor com faixa de valores = [0 - 99999999999999999999]. Sem m&#237;nimo e
        /// m&#225;ximo de caracteres.
        /// </summary>
        decimal vlrBolsa { get; set; }
    }

    /// <summary>
    /// nrLograd allows the "SN" form, as stated in its field note.
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao
    {
        /// <summary>
        /// Campo tipo e2:TBairro com tamanho m&#237;nimo =  [0] e tamanho m&#225;ximo =  [60].
        /// Bairro
        /// </summary>
        string bairro { get; set; }

        /// <summary>
        /// Campo tipo e2:TCep com tamanho fixo =  [8].
        /// CEP
        /// </summary>
        string cep { get; set; }

        /// <summary>
        /// Campo tipo e2:TEmpregCNPJ com tamanho fixo =  [14].
        /// Agente de Integra&#231;&#227;o &#8211; N&#250;mero de inscri&#231;&#227;o (CNPJ)
        /// </summary>
        string cnpjAgntInteg { get; set; }

        /// <summary>
        /// Campo tipo e2:TCodigoIBGE com tamanho fixo =  [7].
        /// C&#243;digo de endere&#231;amento postal
        /// </summary>
        string codMunic { get; set; }

        /// <summary>
        /// Campo tipo e2:TTipoLog com tamanho m&#237;nimo =  [2] e tamanho m&#225;ximo =  [100].
        /// Descri&#231;&#227;o do logradouro
        /// </summary>
        string dscLograd { get; set; }

        /// <summary>
        /// Campo tipo e2:TNome com tamanho m&#237;nimo =  [2] e tamanho m&#225;ximo =  [100].
        /// Raz&#227;o social
        /// </summary>
        string nmRazao { get; set; }

        /// <summary>
        /// Campo tipo tpNumeroEndereco com tamanho fixo =  [1,6,N,1,5:SN].
        /// N&#250;mero de endere&#231;amento
        /// </summary>
        string nrLograd { get; set; }

        /// <summary>
        /// Campo tipo tpUF com tamanho fixo =  [2].
        /// Sigla da UF
        /// </summary>
        string uf { get; set; }
    }

    /// <summary>
    /// cep is 8 characters, codMunic is 7 and uf is 2.
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino
    {
        /// <summary>
        /// Campo tipo e2:TBairro com tamanho m&#237;nimo =  [0] e tamanho m&#225;ximo =  [60].
        /// Bairro
        /// </summary>
        string bairro { get; set; }

        /// <summary>
        /// Campo tipo e2:TCep com tamanho fixo =  [8].
        /// CEP
        /// </summary>
        string cep { get; set; }

        /// <summary>
        /// Campo tipo e2:TEmpregCNPJ com tamanho fixo =  [14].
        /// Institui&#231;&#227;o de Ensino &#8211; N&#250;mero de inscri&#231;&#227;o (CNPJ)
        /// </summary>
        string cnpjInstEnsino { get; set; }

        /// <summary>
        /// Campo tipo e2:TCodigoIBGE com tamanho fixo =  [7].
        /// C&#243;digo de endere&#231;amento postal
        /// </summary>
        string codMunic { get; set; }

        /// <summary>
        /// Campo tipo e2:TTipoLog com tamanho m&#237;nimo =  [2] e tamanho m&#225;ximo =  [100].
        /// Descri&#231;&#227;o do logradouro
        /// </summary>
        string dscLograd { get; set; }

        /// <summary>
        /// Campo tipo e2:TNome com tamanho m&#237;nimo =  [2] e tamanho m&#225;ximo =  [100].
        /// Raz&#227;o social
        /// </summary>
        string nmRazao { get; set; }

        /// <summary>
        /// Campo tipo tpNumeroEndereco com tamanho fixo =  [1,6,N,1,5].
        /// N&#250;mero de endere&#231;amento
        /// </summary>
        string nrLograd { get; set; }

        /// <summary>
        /// Campo tipo tpUF com tamanho fixo =  [2].
        /// Sigla da UF
        /// </summary>
        string uf { get; set; }
    }

    /// <summary>
    /// The CPF is fixed at 11 characters and kept as text.
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio
    {
        /// <summary>
        /// Campo tipo T com tamanho fixo =  [11].
        /// Supervisor &#205;ndice = [TSuperv] CPF do supervisor
        /// </summary>
        string cpfSupervisor { get; set; }

        /// <summary>
        /// Campo tipo e2:TNomeCompleto com tamanho m&#237;nimo =  [0] e tamanho m&#225;ximo =  [70].
        /// Supervisor &#205;ndice = [TSuperv] Nome
        /// </summary>
        string nmSuperv { get; set; }
    }
}
