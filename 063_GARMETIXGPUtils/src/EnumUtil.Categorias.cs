using System.ComponentModel;

namespace GARMETIX.GP.Utils
{
    /// Descrição: Representa a Categoria do Trabalhador.
    public enum CategoriaTrabalhador
    {

        /// Descrição: Empregado - Geral, inclusive o empregado público da administração direta ou indireta contratado pela CLT.
        [Description("Empregado - Geral, inclusive o empregado público da administração direta ou indireta contratado pela CLT.")]
        EmpregadoGeralCLT = 101,

        /// Descrição: Empregado - Trabalhador Rural por Pequeno Prazo da Lei 11.718/2008
        [Description("Empregado - Trabalhador Rural por Pequeno Prazo da Lei 11.718/2008")]
        EmpregadoRuralPequenoPrazo = 102,

        /// Descrição: Empregado - Aprendiz
        [Description("Empregado - Aprendiz")]
        EmpregadoAprendiz = 103,

        /// Descrição: Empregado - Doméstico
        [Description("Empregado - Doméstico")]
        EmpregadoDomestico = 104,

        /// Descrição: Empregado - contrato a termo firmado nos termos da Lei 9601/98
        [Description("Empregado - contrato a termo firmado nos termos da Lei 9601/98")]
        EmpregadoContratoFirmadoLei = 105,

        /// Descrição: Trabalhador Temporário - contrato nos termos da Lei 6.019/74
        [Description("Trabalhador Temporário - contrato nos termos da Lei 6.019/74")]
        TrabalhadorTemporario = 106,

        /// Descrição: Empregado - contrato de trabalho intermitente
        [Description("Empregado - contrato de trabalho intermitente")]
        EmpregadoIntermitente = 111,

        /// Descrição: Trabalhador Avulso Portuário
        [Description("Trabalhador Avulso Portuário")]
        TrabalhadorAvulsoPortuario = 201,

        /// Descrição: Trabalhador Avulso Não Portuário
        [Description("Trabalhador Avulso Não Portuário")]
        TrabalhadorAvulsoNaoPortuario = 202,

        /// Descrição: Servidor Público Titular de Cargo Efetivo, Magistrado, Ministro de Tribunal de Contas, Conselheiro de Tribunal de Contas e Membro do Ministério Público
        [Description("Servidor Público Titular de Cargo Efetivo, Magistrado, Ministro de Tribunal de Contas, Conselheiro de Tribunal de Contas e Membro do Ministério Público")]
        ServidorPublicoTitularCargoEfetivo = 301,

        /// Descrição: Servidor Público Ocupante de Cargo exclusivo em comissão
        [Description("Servidor Público Ocupante de Cargo exclusivo em comissão")]
        ServidorPublicoOcupanteCargoExcComissao = 302,

        /// Descrição: Agente Político
        [Description("Agente Político")]
        AgentePolitico = 303,

        /// Descrição: Servidor Público indicado para conselho ou órgão deliberativo, na condição de representante do governo, órgão ou entidade da administração pública.
        [Description("Servidor Público indicado para conselho ou órgão deliberativo, na condição de representante do governo, órgão ou entidade da administração pública.")]
        ServidorPublicoIndicadoConselhoDeliberativo = 305,

        /// Descrição: Servidor Público Temporário, sujeito a regime administrativo especial definido em lei própria
        [Description("Servidor Público Temporário, sujeito a regime administrativo especial definido em lei própria")]
        ServidorPublicoTemporario = 306,

        /// Descrição: Militar efetivo
        [Description("Militar efetivo")]
        MilitarEfetivo = 307,

        /// Descrição: Conscrito
        [Description("Conscrito")]
        Conscrito = 308,

        /// Descrição: Agente Público - Outros
        [Description("Agente Público - Outros")]
        AgentePublicoOutros = 309,

        /// Descrição: Dirigente Sindical - informação prestada pelo Sindicato
        [Description("Dirigente Sindical - informação prestada pelo Sindicato")]
        DirigenteSindical = 401,

        /// Descrição: Trabalhador cedido - informação prestada pelo Cessionário
        [Description("Trabalhador cedido - informação prestada pelo Cessionário")]
        TrabalhadorCedido = 410,

        /// Descrição: Contribuinte individual - Autônomo em geral, exceto se enquadrado em uma das demais categorias de contribuinte individual
        [Description("Contribuinte individual - Autônomo em geral, exceto se enquadrado em uma das demais categorias de contribuinte individual")]
        ContribuinteIndividualAutonamo = 701,

        /// Descrição: Contribuinte individual - Transportador autônomo de passageiros
        [Description("Contribuinte individual - Transportador autônomo de passageiros")]
        ContribuinteIndividualTranspoAutonamoPassageiros = 711,

        /// Descrição: Contribuinte individual - Transportador autônomo de Carga
        [Description("Contribuinte individual - Transportador autônomo de Carga")]
        ContribuinteIndividualTranspoAutonamoCarga = 712,

        /// Descrição: Contribuinte individual - Diretor não empregado, com FGTS
        [Description("Contribuinte individual - Diretor não empregado, com FGTS")]
        ContribuinteIndividualDiretorNaoEmpregadoComFGTS = 721,

        /// Descrição: Contribuinte individual - Diretor não empregado, sem FGTS
        [Description("Contribuinte individual - Diretor não empregado, sem FGTS")]
        ContribuinteIndividualDiretorNaoEmpregadoSemFGTS = 722,

        /// Descrição: Contribuinte individual - empresário,sócio e membro de conselho de administração ou fiscal
        [Description("Contribuinte individual - empresário,sócio e membro de conselho de administração ou fiscal")]
        ContribuinteIndividualEmpresarioSociosConselho = 723,

        /// Descrição: Contribuinte individual - Cooperado que presta serviços por intermédio de Cooperativa de trabalho.
        [Description("Contribuinte individual - Cooperado que presta serviços por intermédio de Cooperativa de trabalho.")]
        ContribuinteIndividualCooperadoPrestaServCoopTrab = 731,

        /// Descrição: Contribuinte individual - Transportador Cooperado que presta serviços por intermédio de cooperativa de trabalho
        [Description("Contribuinte individual - Transportador Cooperado que presta serviços por intermédio de cooperativa de trabalho")]
        ContribuinteIndividualCooperadoCooperadoFiliadoCoopProd = 734,

        /// Descrição: Contribuinte individual - Cooperado filiado a cooperativa de produção.
        [Description("Contribuinte individual - Cooperado filiado a cooperativa de produção.")]
        ContribuinteIndividualCooperadoProducao = 738,

        /// Descrição: Contribuinte individual - Microempreendedor Individual
        [Description("Contribuinte individual - Microempreendedor Individual")]
        ContribuinteIndividualMicroempredendorIndividual = 741,

        /// Descrição: Contribuinte individual - magistrado classista temporario da justiça.....
        [Description("Contribuinte individual - magistrado classista temporario da justiça.....")]
        ContribuinteIndividualMagistrado = 751,

        /// Descrição: Contribuinte individual -Associado eleito para direção de cooperativa...
        [Description("Contribuinte individual -Associado eleito para direção de cooperativa...")]
        ContribuinteIndividualEleitoDirecaoCooope = 761,

        /// Descrição: Contribuinte individual -Membro de conselho tutelar, nos termos da lei nº8.069....
        [Description("Contribuinte individual -Membro de conselho tutelar, nos termos da lei nº8.069....")]
        ContribuinteIndividualMembroConselhoTutelar = 771,

        /// Descrição: Ministro de confissão religiosa ou membro de vida consagrada, de congregação ou de ordem religiosa
        [Description("Ministro de confissão religiosa ou membro de vida consagrada, de congregação ou de ordem religiosa")]
        MinistroConfissãoReligiosaVidaSagrada = 781,

        /// Descrição: Estagiário
        [Description("Estagiário")]
        Estagiario = 901,

        /// Descrição: Médico Residente
        [Description("Médico Residente")]
        MedicoResidente = 902,

        /// Descrição: Bolsista, nos termos da lei 8958/1994
        [Description("Bolsista, nos termos da lei 8958/1994")]
        Bolsista = 903,

        /// Descrição: Participante de curso de formação, como etapa de concurso público, sem vínculo de emprego/estatutário
        [Description("Participante de curso de formação, como etapa de concurso público, sem vínculo de emprego/estatutário")]
        ParticipanteCursoFormacao = 904,

        /// Descrição: Atleta não profissional em formação que receba bolsa
        [Description("Atleta não profissional em formação que receba bolsa")]
        AtletaNaoProfissionalRecebeBolsa = 905,

        /// Descrição: Servidor público exercente de mandato eletivo, inclusive com exercício de cargo em comissão
        [Description("Servidor público exercente de mandato eletivo, inclusive com exercício de cargo em comissão")]
        ServidorPublicoExercenteMandatoEletivoInclusiveCargoComissao = 304,
    }
}
