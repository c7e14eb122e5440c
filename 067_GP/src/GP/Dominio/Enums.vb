' Declares the domain's enumerations inside one module, so they are reachable as Enums.X or
' unqualified where GP.Dominio is imported. Most members carry a Description attribute holding the
' label or short code that GetDescription returns. Enums without one, such as TipoOperacaoBD,
' yield an empty string from it. Explicit values fix the integers that members compare by, and
' unmarked members count up from 0 or from the preceding member.
Imports System.ComponentModel
Imports System.Reflection
Imports GP.Extensoes

Namespace GP.Dominio
    Public Module Enums

        Public Enum TipoOperacaoBD
            Inserir = 1
            Atualizar = 2
            Excluir = 3
        End Enum

        Public Enum ClasseTipoMovimentoFuncionario
            <Description("Ingressos (Entradas)")>
            Ingressos = 1
            <Description("Afastamentos/Licenças/Cessão/Disposição")>
            Afastamento_Licenca_Cessao_Disposicao = 2
            <Description("Extinção do vínculo (Saídas)")>
            ExtincaoVinculo = 3
        End Enum


        ''' <summary>
        ''' Values are not contiguous: 1 to 9, then 28, 29 and 90. A loop over the numeric range
        ''' from 1 to 90 would hit many integers with no member, and GetDescription returns an empty
        ''' string for those.
        ''' </summary>
        Public Enum TipoMovimentoFuncionario
            <Description("Admissão")>
            Admissao = 1
            <Description("Rescisão")>
            Rescisao = 2
            <Description("Reintegração")>
            Reintegracao = 3
            <Description("Início afastamento")>
            InicioAfastamento = 4
            <Description("Término afastamento")>
            TerminoAfastamento = 5
            <Description("Início movimento de contrato")>
            InicioMovimentoContrato = 6
            <Description("Término movimento de contrato")>
            TerminoMovimentoContrato = 7
            <Description("Início cessão")>
            InicioCessao = 8
            <Description("Término cessão")>
            TerminoCessao = 9
            <Description("Aumento de Carga Horária")>
            AumentoCargaHoraria = 28
            <Description("Redução de Carga Horária")>
            ReduçãoCargaHoraria = 29
            <Description("Extinção de Vínculo")>
            ExtincaoVinculo = 90
        End Enum

        Public Enum TipoRegimeContrato
            Celetista = 0
            Estatutario = 1
        End Enum

        ''' <summary>
        ''' Masculino is 0, so Feminino and Ambos take 1 and 2 implicitly, and inserting a member
        ''' before Ambos would shift its value.
        ''' </summary>
        Public Enum MotivoAfastamentoSexo
            <Description("M")>
            Masculino = 0
            <Description("F")>
            Feminino
            <Description("")>
            Ambos
        End Enum

        Public Enum MovimentoCedenciaTipo
            <Description("Cedido (Tomador)")>
            Cedido
            <Description("Recebido")>
            Recebido
        End Enum

        Public Enum MovimentoCedenciaTipoOnus
            <Description("Empresa")>
            Empresa
            <Description("Entidade")>
            Entidade
        End Enum

        Public Enum EntidadeExternaTipoInscricao
            CNPJ = 1 ' Utilizado em cadastro de pessoa jurídica
            CPF = 2 ' Utilizado no cadastro de pessoa física
            CEI = 3 ' Utilizado no cadastro de matriz de obras, também usada para pessoa jurídica. Valor inserido na tabela de domínio é 1, o CEI de preferência não faz uso da tabela de domínio - lista fixa (VBF004)
        End Enum

        ''' <summary>
        ''' All four values are implicit, 0 to 3, and each Description holds a one-letter code
        ''' rather than a readable label.
        ''' </summary>
        Public Enum CategoriaVerba
            <Description("P")>
            Provento
            <Description("V")>
            Vantagem
            <Description("D")>
            Desconto
            <Description("F")>
            Formadora
        End Enum


    End Module
End Namespace
