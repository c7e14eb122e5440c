using System.ComponentModel;

namespace GARMETIX.eSocial.Layouts
{
    /// <summary>
    /// Enum que representa o Ambiente a ser transmitido
    /// </summary>
    public enum EnumAmbienteESocial
    {
        /// <summary>
        /// These values pick the eSocial environment that events are sent to.
        /// </summary>
        Producao = 1,
        ProducaoRestrita = 2
    }

    /// <summary>
    /// Enum que representa o tipo da Operação do Evento
    /// </summary>
    public enum EnumOperacaoEvento
    {
        /// <summary>
        /// The Description attributes hold the display text for each value.
        /// </summary>
        [Description("Inclusão")]
        Inclusao = 0,
        [Description("Alteração")]
        Alteracao = 1,
        [Description("Exclusão")]
        Exclusao = 2
    }

    /// <summary>
    /// Enum que representa o tipo de processo de criação/retificação do evento
    /// </summary>
    public enum EnumOrigRetif
    {
        /// <summary>
        /// Por iniciativa do empregador
        /// </summary>
        [Description("Por iniciativa do empregador")]
        PorIniciativaDoEmpregador = 1,
        /// <summary>
        /// Revisão Administrativa
        /// </summary>
        [Description("Revisão Administrativa")]
        RevisaoAdministrativa = 2,
        /// <summary>
        /// Determinação Judicial
        /// </summary>
        [Description("Determinação Judicial")]
        DeterminacaoJudicial = 3
    }

    /// <summary>
    /// Descreve o status do evento na tabela de fila
    /// </summary>
    public enum StatusEventoFilaESocial
    {
        /// <summary>
        /// These numbers are stored in the queue table. Value 4 is not used, so a later member must
        /// not reuse the stored numbers.
        /// </summary>
        [Description("Processamento Pendente")]
        ProcessamentoPendente = 0,
        [Description("Processando")]
        Processando = 1,
        [Description("Envio Concluído")]
        EnvioConcluido = 2,
        [Description("Falha")]
        Falha = 3,
        /// <summary>
        /// A queue item is placed in this state when the event is generated again.
        /// </summary>
        [Description("Evento Regerado")]
        EventoRegerado = 5,
        [Description("Evento Agendado")]
        EventoAgendado = 6,
        [Description("Exclusão Efetivada")]
        ExclusaoEfetivada = 7,
        /// <summary>
        /// Eventos que não se aplicam mais
        /// </summary>
        [Description("Obsoleto")]
        Obsoleto = 8,
        /// <summary>
        /// Eventos que foram marcados para não serem enviados
        /// </summary>
        [Description("Ignorado")]
        Ignorado = 9,
        /// <summary>
        /// The member name is spelled this way, and renaming it would break code that refers to it.
        /// </summary>
        [Description("Erro Certificado")]
        ErroCerrtificado = 10
    }

    /// <summary>
    /// Enum que representa a versão do layout
    /// </summary>
    public enum EnumVersaoLayout
    {
        /// <summary>
        /// The Description matches the member name, so the text can be used as the layout version
        /// label.
        /// </summary>
        [Description("ver02_05_00")]
        ver02_05_00 = 1,
        [Description("v_S_01_00_00")]
        v_S_01_00_00 = 2
    }

    /// <summary>
    /// Representa o enum de todos os eventos não periódicos
    /// </summary>
    public enum EnumEventosNaoPeriodicos
    {
        /// <summary>
        /// Each member's numeric value equals the event number in its name, for example S2200 =
        /// 2200.
        /// </summary>
        [Description("Admissão de Trabalhador - Registro Preliminar")]
        S2190 = 2190,

        [Description("Admissão / Ingresso de Trabalhador")]
        S2200 = 2200,

        [Description("Alteração de Dados Cadastrais do Trabalhador")]
        S2205 = 2205,

        [Description("Alteração de Contrato de Trabalho")]
        S2206 = 2206,

        [Description("Comunicação de Acidente de Trabalho")]
        S2210 = 2210,

        [Description("Monitoramento da Saúde do Trabalhador")]
        S2220 = 2220,

        [Description("Afastamento Temporário")]
        S2230 = 2230,

        [Description("Cessão/Exercício em outro Órgão")]
        S2231 = 2231,

        [Description("Condições Ambientais do Trabalho - Fatores de Risco")]
        S2240 = 2240,

        [Description("Insalubridade, Periculosidade e Aposentadoria Especial")]
        S2241 = 2241,

        [Description("Reintegração")]
        S2298 = 2298,

        [Description("Desligamento")]
        S2299 = 2299,

        [Description("Trabalhador Sem Vínculo de Emprego/Estatutário - Início")]
        S2300 = 2300,

        [Description("Trabalhador Sem Vínculo de Emprego/Estatutário - Alteração Contratual")]
        S2306 = 2306,

        [Description("Trabalhador Sem Vínculo de Emprego/Estatutário - Término")]
        S2399 = 2399,

        [Description("Cadastro de Benefícios Previdenciários - RPPS")]
        S2400 = 2400,

        [Description("Alteração Cadastro de Benefícios Previdenciários - RPPS")]
        S2405 = 2405,

        [Description("Exclusão de eventos")]
        S3000 = 3000,

        [Description("Solicitação de Totalização de Bases e Contribuições")]
        S4000 = 4000,

        [Description("Informações das contribuições sociais por trabalhador")]
        S5001 = 5001,

        [Description("Imposto de Renda Retido na Fonte")]
        S5002 = 5002,

        [Description("Informações das contribuições sociais consolidadas por contribuinte")]
        S5011 = 5011,

        [Description("Informações do IRRF consolidadas por contribuinte")]
        S5012 = 5012
    }

    /// <summary>
    /// Representa o enum de todos os eventos periódicos (S-1200 a S-1300 do eSocial)
    /// </summary>
    public enum EnumEventosPeriodicos
    {
        /// <summary>
        /// Each member's name and value are those of the same event in EnumEvento, since callers
        /// match the two enums by member name.
        /// </summary>
        [Description("Remuneração de trabalhador vinculado ao Regime Geral de Previd Social")]
        S1200 = 1200,

        [Description("Remuneração de servidor vinculado a Regime Próprio de Previd Social")]
        S1202 = 1202,

        [Description("Benefícios previdenciários - RPPS")]
        S1207 = 1207,

        [Description("Pagamentos de Rendimentos do Trabalho")]
        S1210 = 1210,

        [Description("Aquisição de Produção Rural")]
        S1250 = 1250,

        [Description("Comercialização da Produção Rural Pessoa Física")]
        S1260 = 1260,

        [Description("Contratação de Trabalhadores Avulsos Não Portuários")]
        S1270 = 1270,

        [Description("Informações Complementares aos Eventos Periódicos")]
        S1280 = 1280,

        [Description("Reabertura dos Eventos Periódicos")]
        S1298 = 1298,

        [Description("Fechamento dos Eventos Periódicos")]
        S1299 = 1299,

        [Description("Contribuição Sindical Patronal")]
        S1300 = 1300
    }

    /// <summary>
    /// Representa o Enum de todos os eventos tabelas
    /// </summary>
    public enum EnumEventosTabelas
    {
        /// <summary>
        /// 9999 is outside the normal event number ranges and identifies the remove-employer
        /// action.
        /// </summary>
        [Description("Remover Dados do Empregador")]
        SRemoverEmpregador = 9999,
        /// <summary>
        /// Informações do Empregador
        /// </summary>
        [Description("Informações do Empregador/Contribuinte/Órgão Público")]
        S1000 = 1000,
        /// <summary>
        /// Tabela de Estabelecimentos/Órgão
        /// </summary>
        [Description("Tabela de Estabelecimentos, Obras ou Unidades de Órgãos Públicos")]
        S1005 = 1005,
        /// <summary>
        /// Tabela de verba
        /// </summary>
        [Description("Tabela de Rubricas")]
        S1010 = 1010,
        [Description("Tabela de Lotações Tributárias")]
        S1020 = 1020,
        [Description("Tabela de Cargos/Empregos Públicos")]
        S1030 = 1030,
        [Description("Tabela de Carreiras Públicas")]
        S1035 = 1035,
        [Description("Tabela de Funções/Cargos em Comissão")]
        S1040 = 1040,
        /// <summary>
        /// Tabela de Horarios/Turnos de Trabalho
        /// </summary>
        [Description("Tabela de Horários/Turnos de Trabalho")]
        S1050 = 1050,
        [Description("Tabela de Ambientes de Trabalho")]
        S1060 = 1060,
        /// <summary>
        /// Tabela de Processo Administrativo
        /// </summary>
        [Description("Tabela de Processos Administrativos/Judiciais")]
        S1070 = 1070,
        [Description("Tabela de Operadores Portuários")]
        S1080 = 1080
    }

    /// <summary>
    /// Representa o parâmetro 58 do sistema
    /// </summary>
    public enum InfOnusRemun
    {
        /// <summary>
        /// The values 1 to 3 match the ones kept in system parameter 58.
        /// </summary>
        [Description("Apenas do Empregador")]
        ApenasEmpregador = 1,
        [Description("Apenas do Sindicato")]
        ApenasSindicato = 2,
        [Description("Parte do Empregador, sendo a diferença e/ou complementação salarial paga pelo Sindicato")]
        ParteDoEmpregador = 3
    }

    /// <summary>
    /// Representa o campo OPTANTE do PES
    /// </summary>
    public enum OpcaoFGTS
    {
        /// <summary>
        /// This mirrors the OPTANTE field values of the PES record.
        /// </summary>
        Optante = 1,
        NaoOptante = 2
    }

    /// <summary>
    /// Representa o campo RACA_COR do PES
    /// </summary>
    public enum RacaCor
    {
        /// <summary>
        /// This mirrors RACA_COR, where 6 means not informed.
        /// </summary>
        Branca = 1,
        Preta = 2,
        Parda = 3,
        Amarela = 4,
        Indigena = 5,
        NaoInformado = 6
    }

    /// <summary>
    /// Representa o campo TMP_RES do PES
    /// </summary>
    public enum TempoResidencia
    {
        PrazoIndeterminado = 1,
        PrazoDeterminado = 2
    }

    /// <summary>
    /// Representa o campo TIPO DA CESSÃO do SEE
    /// </summary>
    public enum TipoEventoCessao
    {
        /// <summary>
        /// Unlike the PES-based enums, these values start at 0.
        /// </summary>
        InicioCessao = 0,
        TerminoCessao = 1
    }

    /// <summary>
    /// Representa o campo UNIVALORATEND do PES
    /// </summary>
    public enum UnidadePagamento
    {
        /// <summary>
        /// This mirrors UNIVALORATEND, where 7 means not applicable.
        /// </summary>
        PorHora = 1,
        PorDia = 2,
        PorSemana = 3,
        PorQuinzena = 4,
        PorMes = 5,
        PorTarefa = 6,
        NaoAplicavel = 7
    }

    /// <summary>
    /// Representa o campo TIPOREGTRAB do PES
    /// </summary>
    public enum TipoRegimeTrabalho
    {
        /// <summary>
        /// This mirrors TIPOREGTRAB.
        /// </summary>
        Celetista = 1,
        Estatutario = 2
    }

    /// <summary>
    /// Representa o campo REG_PREVIDENC do PES
    /// </summary>
    public enum TipoRegimePrevidenciario
    {
        /// <summary>
        /// This mirrors REG_PREVIDENC.
        /// </summary>
        RegimeGeralPrevidenciaSocial = 1,
        RegimeProprioPrevidenciaSocial = 2,
        RegimePrevidenciaSocialExterior = 3
    }
    /// <summary>
    /// Representa o tipo/provimento do evento S-2300
    /// </summary>
    public enum TipoProvimento
    {
        /// <summary>
        /// The values 4 and 10 to 98 are not defined, and 99 covers any other kind.
        /// </summary>
        NomeacaoCargoEfetivo = 1,
        NomeacaoCargoComissao = 2,
        IncorporacaoMilitar = 3,
        Redistribuicao = 5,
        Diplomacao = 6,
        ContratacaoTmpDeterminado = 7,
        Remocao = 8,
        Designacao = 9,
        OutrosNaoRelacionadosAcima = 99
    }
    /// <summary>
    /// Dias da semana
    /// </summary>
    public enum DiaSemana
    {
        /// <summary>
        /// Monday is 1 and Sunday is 7, unlike System.DayOfWeek, which starts with Sunday at 0. The
        /// value 8 marks a variable day.
        /// </summary>
        Monday = 1,
        Tuesday = 2,
        Wednesday = 3,
        Thursday = 4,
        Friday = 5,
        Saturday = 6,
        Sunday = 7,
        DiaVariavel = 8
    }

    /// <summary>
    /// Representa o campo DESCJORNADA do PES
    /// </summary>
    public enum TipoJornada
    {
        /// <summary>
        /// This mirrors DESCJORNADA. The value 8 is not defined.
        /// </summary>
        JornadaSemanal = 1,
        Jornada12x36 = 2,
        JornadaHorarioDiario = 3,
        JornadaHorarioDiarioFixoDom = 4,
        JornadaHorarioDiarioFixoExcDom = 5,
        JornadaHorarioDiarioFixoOutro = 6,
        TurnoIninterrupto = 7,
        DemaisTiposJornadas = 9
    }

    /// <summary>
    /// Kind of a temporary absence period read from GP: an ordinary absence or a concession
    /// period.
    /// </summary>
    public enum TipoAfastamento
    {
        Normal = 1,
        Maternidade = 2
    }

    /// <summary>
    /// Representa o tipo de geração que será processado os eventos;
    /// </summary>
    public enum TipoGeracao
    {
        /// <summary>
        /// Todas is -1, so that it stays apart from the real generation types 0 to 2.
        /// </summary>
        Todas = -1,
        Empresa = 0,
        Filial = 1,
        EntidadeExterna = 2
    }

    /// <summary>
    /// Sistemas de Origem disponíveis para integrarem o Validador
    /// </summary>
    public static class EnumSistemaOrigem
    {
        /// <summary>
        /// These are the codes for the source systems. GP keys live in Chaves.GP and CP keys in
        /// Chaves.CP.
        /// </summary>
        public const string GP = "GP";
        public const string CP = "CP";
    }

    /// <summary>
    /// ChaveEventoBase maps key classes to this enum using the number in the class name, so each
    /// value must equal its event number.
    /// </summary>
    public enum EnumEvento
    {
        /// <summary>
        /// 9999 is not an event number; it identifies the remove-employer action.
        /// </summary>
        [Description("Remover Dados do Empregador")]
        SRemoverEmpregador = 9999,

        /// <summary>
        /// Informações do Empregador/Contribuinte/Órgão Público
        /// </summary>
        [Description("Informações do Empregador/Contribuinte/Órgão Público")]
        S1000 = 1000,

        [Description("Tabela de Estabelecimentos, Obras ou Unidades de Órgãos Públicos")]
        S1005 = 1005,

        [Description("Tabela de Rubricas")]
        S1010 = 1010,

        [Description("Tabela de Lotações Tributárias")]
        S1020 = 1020,

        [Description("Tabela de Cargos/Empregos Públicos")]
        S1030 = 1030,

        [Description("Tabela de Carreiras Públicas")]
        S1035 = 1035,

        [Description("Tabela de Funções/Cargos em Comissão")]
        S1040 = 1040,

        [Description("Tabela de Horários/Turnos de Trabalho")]
        S1050 = 1050,

        [Description("Tabela de Ambientes de Trabalho")]
        S1060 = 1060,

        [Description("Tabela de Processos Administrativos/Judiciais")]
        S1070 = 1070,

        [Description("Tabela de Operadores Portuários")]
        S1080 = 1080,

        /// <summary>
        /// Remuneração de trabalhador vinculado ao Regime Geral de Previdência Social
        /// </summary>
        [Description("Remuneração de trabalhador vinculado ao Regime Geral de Previd Social")]
        S1200 = 1200,

        /// <summary>
        /// Remuneração de servidor vinculado a Regime Próprio de Previdência Social
        /// </summary>
        [Description("Remuneração de servidor vinculado a Regime Próprio de Previd Social")]
        S1202 = 1202,

        /// <summary>
        /// Benefícios previdenciários - RPPS
        /// </summary>
        [Description("Benefícios previdenciários - RPPS")]
        S1207 = 1207,

        [Description("Pagamentos de Rendimentos do Trabalho")]
        S1210 = 1210,

        [Description("Aquisição de Produção Rural")]
        S1250 = 1250,

        [Description("Comercialização da Produção Rural Pessoa Física")]
        S1260 = 1260,

        /// <summary>
        /// Contratação de trabalhadores avulsos não portuários
        /// </summary>
        [Description("Contratação de Trabalhadores Avulsos Não Portuários")]
        S1270 = 1270,

        [Description("Informações Complementares aos Eventos Periódicos")]
        S1280 = 1280,

        /// <summary>
        /// Evento para reabertura dos eventos periódicos
        /// </summary>
        [Description("Reabertura dos Eventos Periódicos")]
        S1298 = 1298,

        /// <summary>
        /// Evento para fechamento dos eventos periódicos
        /// </summary>
        [Description("Fechamento dos Eventos Periódicos")]
        S1299 = 1299,

        /// <summary>
        /// Contribuição Sindical Patronal
        /// </summary>
        [Description("Contribuição Sindical Patronal")]
        S1300 = 1300,

        /// <summary>
        /// Admissão de Trabalhador
        /// </summary>
        [Description("Admissão / Ingresso de Trabalhador")]
        S2200 = 2200,

        /// <summary>
        /// Alteração de dados cadastrais do trabalhador
        /// </summary>
        [Description("Alteração de Dados Cadastrais do Trabalhador")]
        S2205 = 2205,

        /// <summary>
        /// Alteração de Contrato
        /// </summary>
        [Description("Alteração de Contrato de Trabalho")]
        S2206 = 2206,

        /// <summary>
        /// CAT
        /// </summary>
        [Description("Comunicação de Acidente de Trabalho")]
        S2210 = 2210,

        /// <summary>
        /// Monitoramente da saúde do trabalhador
        /// </summary>
        [Description("Monitoramento da Saúde do Trabalhador")]
        S2220 = 2220,

        /// <summary>
        /// Afastamento temporario - INICIO
        /// </summary>
        [Description("Afastamento Temporário")]
        S2230 = 2230,
        /// <summary>
        /// Cessão/Exercício de Outro Órgão
        /// </summary>
        [Description("Cessão/Exercício em Outro Órgão")]
        S2231 = 2231,


        /// <summary>
        /// Condições Ambientais do Trabalho - Fatores de Risco
        /// </summary>
        [Description("Condições Ambientais do Trabalho - Fatores de Risco")]
        S2240 = 2240,

        /// <summary>
        /// Condições Ambientais
        /// </summary>
        [Description("Insalubridade, Periculosidade e Aposentadoria Especial")]
        S2241 = 2241,

        /// <summary>
        /// Reintegração
        /// </summary>
        [Description("Reintegração")]
        S2298 = 2298,

        /// <summary>
        /// Desligamento
        /// </summary>
        [Description("Desligamento")]
        S2299 = 2299,

        /// <summary>
        /// Trabalhador sem vínculo de Empregado / Estatutário - INICIO
        /// </summary>
        [Description("Trabalhador Sem Vínculo de Emprego/Estatutário - Início")]
        S2300 = 2300,

        /// <summary>
        /// Trabalhador sem vínculo alteração contratual
        /// </summary>
        [Description("Alteração de Trabalhador Sem Vínculo de Emprego/Estatutário")]
        S2306 = 2306,

        /// <summary>
        /// Trabalhador sem vínculo de Empregado / Estatutário - TERMINO
        /// </summary>
        [Description("Trabalhador Sem Vínculo de Emprego/Estaturário - Término")]
        S2399 = 2399,

        /// <summary>
        /// Cadastro de Benefícios Previdenciários - RPPS
        /// </summary>
        [Description("Cadastro de Benefícios Previdenciários - RPPS")]
        S2400 = 2400,

        /// <summary>
        /// Alteração Cadastro de Benefícios Previdenciários - RPPS
        /// </summary>
        [Description("Alteração Cadastro de Benefícios Previdenciários - RPPS")]
        S2405 = 2405,

        /// <summary>
        /// Eventos de Exclusão
        /// </summary>
        [Description("Exclusão de eventos")]
        S3000 = 3000
    }
}
