/*
 * Defines the admission domain's fixed vocabularies: string constants for Brazilian federative
 * units plus one foreign-country entry, and several enums whose members carry Portuguese display
 * labels through DescriptionAttribute. Every enum member has an explicit numeric value, so
 * reordering members leaves the numbers unchanged. Some enums skip numbers or have no zero member,
 * and this matters whenever a raw integer is cast to them or an enum field keeps its default
 * value.
 */
using System.ComponentModel;

namespace Torravo.GP.PrestacaoContas.PR.Dominio
{
    /// <summary>
    /// A static class cannot be instantiated, so this class and its nested static class serve only
    /// to group the constants and enums under one name.
    /// </summary>
    public static class ENUMSAdmissao
    {
        /// <summary>
        /// Maps each two-letter code to an upper-case name. The names are written without accents,
        /// except EX, whose value keeps the accented Í, so any string comparison against these
        /// constants must match that exactly. Because these are const fields, their values are
        /// copied into compiled callers, so changing one requires rebuilding every assembly that
        /// uses it.
        /// </summary>
        public static class Estados
        {
            public const string AC = "ACRE";
            public const string AL = "ALAGOAS";
            public const string AM = "AMAZONAS";
            public const string AP = "AMAPA";
            public const string BA = "BAHIA";
            public const string CE = "CEARA";
            public const string DF = "DISTRITO FEDERAL";
            public const string ES = "ESPIRITO SANTO";
            /// <summary>
            /// EX is not one of the federative units; its value names any place outside the
            /// country.
            /// </summary>
            public const string EX = "OUTRO PAÍS";
            public const string GO = "GOIAS";
            public const string MA = "MARANHAO";
            public const string MG = "MINAS GERAIS";
            public const string MS = "MATO GROSSO DO SUL";
            public const string MT = "MATO GROSSO";
            public const string PA = "PARA";
            public const string PB = "PARAIBA";
            public const string PE = "PERNAMBUCO";
            public const string PI = "PIAUI";
            public const string PR = "PARANA";
            public const string RJ = "RIO DE JANEIRO";
            public const string RN = "RIO GRANDE DO NORTE";
            public const string RO = "RONDONIA";
            public const string RR = "RORAIMA";
            public const string RS = "RIO GRANDE DO SUL";
            public const string SC = "SANTA CATARINA";
            public const string SE = "SERGIPE";
            public const string SP = "SAO PAULO";
            public const string TO = "TOCANTINS";
        }

        /// <summary>
        /// Members run from 1 to 8 with no zero, so default(DistribuicaoVagas) is the unnamed value
        /// 0, and Enum.IsDefined returns false for it.
        /// </summary>
        public enum DistribuicaoVagas
        {
            [Description("Cidade/Comarca")]
            CidadeComarca = 1,
            [Description("Seção/Região")]
            SecaoRegiao = 2,
            [Description("Órgão")]
            Orgao = 3,
            [Description("Sexo Feminino")]
            SexoFeminino = 4,
            [Description("Sexo Masculino")]
            SexoMasculino = 5,
            [Description("Núcleos Regionais")]
            NucleosRegionais = 6,
            [Description("Distritos Sanitários")]
            DistritosSanitarios = 7,
            [Description("Outros")]
            Outros = 8
        }

        /// <summary>
        /// Numbering goes from 1 to 9 and then from 11 to 24, so 10 has no member. Casting 10 gives
        /// an unnamed value whose ToString() returns "10", and Enum.IsDefined rejects it, as it
        /// also rejects the default 0.
        /// </summary>
        public enum SituacaoDoAprovado
        {
            [Description("Aguardando Convocação")]
            AguardandoConvocacao = 1,
            [Description("Admitido")]
            Admintido = 2,
            [Description("Admitido pela Class. Portador de Deficiência")]
            AdmitidoComoPortDeficiencia = 3,
            [Description("Admitido pela Classificação Afrodescendente")]
            AdmitidoComoAfrodescendente = 4,
            [Description("Desistente")]
            Desistente = 5,
            [Description("Final de Fila")]
            FinalDeFila = 6,
            [Description("Não Atendeu à Convocação")]
            NaoAtendeuAConvocacao = 7,
            [Description("Não Exercício no Prazo")]
            NaoExercicioPrazo = 8,
            [Description("Admitido por Decisão Judicial")]
            AdmitidoPorDecisaoJudicial = 9,
            [Description("Falecimento antes da Posse")]
            FalecimentoAntesPosse = 11,
            [Description("Desclassificado")]
            Desclassificacao = 12,
            [Description("Extrapolou nomeações do Sexo Feminino")]
            ExtrapolouNomeacoesSexoFeminino = 13,
            /// <summary>
            /// The trailing 14 in this member name matches its value. Renaming the member would not
            /// change the number 14.
            /// </summary>
            [Description("Admitido em outro Local de Lotação")]
            AdmitidoEmOutroLocalDeLotacao14 = 14,
            [Description("Admitido por Revisão de Ato")]
            AdmitidoPorRevisaoDeAto15 = 15,
            [Description("Excluído Sindicância")]
            ExcluidoSindicancia = 16,
            [Description("Contratado outra Inscrição")]
            ContratadoOutraInscricao = 17,
            [Description("Licença Saúde")]
            LicencaSaude = 18,
            [Description("Licença Gestação")]
            LicencaGestacao = 19,
            [Description("Reserva de Vaga (bloqueio)")]
            ReservaDeVagasBloqueio = 20,
            [Description("Recusou outra Lotação")]
            RecusouOutraLotacao = 21,
            [Description("Admitido pela Classificação Indígena")]
            AdmitidoComoIndigena = 22,
            [Description("Extrapolou Nomeações do Sexo Masculino")]
            ExtrapolouNomeacoesSexoMasculino = 23,
            [Description("Aguardando exercício após tomar posse")]
            AguardandoExercicioAposTomarPosse = 24,
        }

        /// <summary>
        /// Unlike the other enums here, this one defines a zero member, so its default value is
        /// named. The values skip 4 through 7 and 14.
        /// </summary>
        public enum TipoLegislacao
        {
            /// <summary>
            /// Nenhum has no DescriptionAttribute, so anything that reads labels from that
            /// attribute finds no label for this member.
            /// </summary>
            Nenhum = 0,
            [Description("Lei Ordinária")]
            LeiOrdinaria = 1,
            [Description("Lei Complementar")]
            LeiComplementar = 2,
            [Description("Decreto")]
            Decreto = 3,
            [Description("Emenda à Lei Orgânica Municipal")]
            EmendaLeiOrganicaMunicipal = 8,
            [Description("Constituição Estadual")]
            ConstituicaoEstadual = 9,
            [Description("Lei Orgânica Municipal")]
            LeiOrganicaMunicipal = 10,
            [Description("Decreto Legislativo")]
            DecretoLegislativo = 11,
            [Description("Decreto Lei")]
            DecretoLei = 12,
            [Description("Emenda à Constituição Estadual")]
            EmendaConstituicaoEstadual = 13,
            [Description("Resolução normativa - tipo 15")]
            ResolucaoNormativa15 = 15,
            [Description("Portaria normativa - tipo 16")]
            PortariaNormativa16 = 16,
            [Description("Constituição Federal")]
            ConstituicaoFederal = 17,
            [Description("Emenda à Constituição Federal")]
            EmendaConstituicaoFederal = 18
        }

        /// <summary>
        /// The values are sparse: 3, 5, 6, 61 and 69. Decreto uses 3, the same number as
        /// TipoLegislacao.Decreto, so a cast between the two enums carries that member across. The
        /// other members here have no matching number in TipoLegislacao.
        /// </summary>
        public enum TipoDeAto
        {
            [Description("Decreto")]
            Decreto = 3,
            [Description("Resolução")]
            Resolucao = 5,
            [Description("Portaria")]
            Portaria = 6,
            [Description("Contrato")]
            Contrato = 61,
            [Description("Ato")]
            Ato = 69,
        }
        /// <summary>
        /// Only 1 and 2 are defined, so 0 and any other integer cast to this type are unnamed
        /// values.
        /// </summary>
        public enum TipoSelecao
        {
            [Description("Concurso")]
            Concurso = 1,
            [Description("Teste Seletivo")]
            TesteSeletivo = 2,
        }

        /// <summary>
        /// Members run from 1 to 14 without gaps. The labels of SubstituicaoOutrasLicencas and
        /// OutrosMotivos ask for the case to be specified, and the enum value alone cannot carry
        /// that detail.
        /// </summary>
        public enum MotivoContratacaoTemporaria
        {
            [Description("Substituição de Licença Especial")]
            SubstituicaoLicencaEspecial = 1,
            [Description("Substituição de Licença Maternidade")]
            SubstituicaoLicencaMaternidade = 2,
            [Description("Substituição de Licença sem Remuneração")]
            SubstituicaoDeLicencaSemRemuneracao = 3,
            [Description("Substituição de Licença Saúde")]
            SubstituicaoDeLicencaSaude = 4,
            [Description("Substituição de Licença Aperfeiçoamento")]
            SubstituicaoDeLicencaAperfeicoeamento = 5,
            [Description("Substituição Outras Licenças (especificar)")]
            SubstituicaoOutrasLicencas = 6,
            [Description("Exoneração/Demissão/Aposentadoria")]
            ExoneracaoDemissaoAposentadoria = 7,
            [Description("Convênio")]
            Convenio = 8,
            [Description("Calamidade Pública")]
            CalamidadePublica = 9,
            [Description("Surtos Epidêmicos")]
            SurtosEpidemicos = 10,
            [Description("Outros Motivos (especificar)")]
            OutrosMotivos = 11,
            [Description("Ocupação Transitória de Vagas e/ou Cargos criados")]
            OcupacaoTransitoriaDeVagasOuCargosCriados = 12,
            [Description("Substituição Anual p/suprir afastamento por Licença Médica")]
            SubsAnualParaSuprirAfastamentoPorLicencaMedica = 13,
            [Description("Substituição Anual Magistério")]
            SubstituicaoAnualMagisterio = 14,
        }
    }
}
