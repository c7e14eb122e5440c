Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' COVID rules for PR. From 2020 an empenho is flagged by its expense nature or by the destination
''' of its funding source. This uses three databases: Movto for expenses, CPC for funding sources
''' and PPA for destinations.
''' </summary>
Public Class ParametrosCOVID_PR_Servico : Implements IParametrosCOVIDServico

#Region "Protected methods"
    ''' <summary>
    ''' All four services are Shared, so each new instance replaces them for all instances. Dispose
    ''' closes the most recently created set.
    ''' </summary>
    Private Shared grupoNaturezaReceitaServico As IGrupoNaturezaReceitaServico
    Private Shared fonteDestinacaoServico As IFonteDestinacaoServico
    Private Shared fonteRecursoServico As IFonteRecursoServico
    Private Shared despesaServico As IDespesaServico

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        grupoNaturezaReceitaServico.Dispose()
        despesaServico.Dispose()
        fonteDestinacaoServico.Dispose()
        fonteRecursoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Inicializa uma nova instância da classe <seealso cref="ParametrosCOVID_PR_Servico"/>.
    ''' </summary>    
    Public Sub New(parExercicio As Integer,
                   parDataBaseCPC As DAODatabase,
                   parDataBaseMovto As DAODatabase,
                   parDataBasePPA As DAODatabase,
                   parDataProviderMock As Boolean)
        grupoNaturezaReceitaServico = New GrupoNaturezaReceitaServico(parDataProviderMock)
        despesaServico = New DespesaServico(parDataProviderMock)
        fonteDestinacaoServico = New FonteDestinacaoServico(parDataProviderMock)
        fonteRecursoServico = New FonteRecursoServico(parDataProviderMock)

        glfDataBaseCPC = parDataBaseCPC
        glfDataBasePPA = parDataBasePPA
        glfDataBaseMovto = parDataBaseMovto
        glfExercicio = parExercicio
    End Sub
#End Region


#Region "Private properties"
    ''' <summary>
    ''' Obtém ou define o valor do exercicio corrente.
    ''' </summary>
    Private glfExercicio As Integer

    ''' <summary>
    ''' Obtém ou define o valor da conexão com database do CPC.
    ''' </summary>
    Private glfDataBaseCPC As VBLibrary.DAODatabase

    ''' <summary>
    ''' Obtém ou define o valor da conexão com database do PPA.
    ''' </summary>
    Private glfDataBasePPA As VBLibrary.DAODatabase

    ''' <summary>
    ''' Obtém ou define o valor da conexão com database do FIN.
    ''' </summary>
    Private glfDataBaseMovto As VBLibrary.DAODatabase

#End Region
#Region "Métodos"

    ''' <summary>
    ''' Verifica se o empenho do movimento NE é COVID
    ''' </summary>
    Public Function CampoVisivelDigitacaoEmpenho(parEmissaoEmpenhoRestos As Boolean) As Boolean Implements IParametrosCOVIDServico.CampoVisivelDigitacaoEmpenho
        Return glfExercicio >= 2020
    End Function

    ''' <summary>
    ''' Verifica se o empenho deve ter a consulta COVID
    ''' </summary>
    Public Function HabilitarCampoConsultaEmpenho() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaEmpenho
        Return glfExercicio >= 2020
    End Function

    Public Function CalcularValorEmpenho(parEmpenho As EmpenhoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorEmpenho
        '- cálculo de COVID = cdND = 3.3.90.39.86 e 3.3.91.39.86
        Dim cd3390_3991 As String = "3.3.90.39.86,3.3.91.39.86,3.3.95.39.86,3.3.96.39.86"
        Dim lDespesa As DespesaViewModel

        If glfExercicio >= 2020 Then
            ' The secondary expense takes precedence whenever cdDespesaSecundaria is above zero.
            ' Otherwise cdDespesa is used.
            lDespesa = despesaServico.ObterPorCodigo(parEmpenho.cdUnidadeGestora, If(parEmpenho.cdDespesaSecundaria > 0, parEmpenho.cdDespesaSecundaria, parEmpenho.cdDespesa),
                                                                         glfDataBaseMovto)
            If lDespesa IsNot Nothing Then
                '- cálculo de COVID = cdND = 3.3.90.39.86,3.3.91.39.86
                If (cd3390_3991.IndexOf(lDespesa.CodigoNaturezaDespesa.Substring(0, 12)) >= 0) OrElse
                   EhFonteDestinacaoCOVID(lDespesa.CodigoFonteRecurso) Then
                    Return "S"
                End If
            End If
        End If

        Return "N"
    End Function

    ''' <summary>
    ''' True when the source's destination code starts with 1019 to 1024. parCdFonteRecurso must
    ''' resolve in CPC, because its CodigoFonteRecursoTC is used directly as the PPA destination ID.
    ''' </summary>
    Private Function EhFonteDestinacaoCOVID(parCdFonteRecurso As Integer) As Boolean
        Dim lFonteDestinacao As FonteDestinacaoViewModel
        Dim cd1019_1024 As String = "1019,1020,1021,1022,1023,1024"
        Dim lFonteRecurso As FonteRecursoViewModel

        lFonteRecurso = fonteRecursoServico.Obter(parCdFonteRecurso, glfDataBaseCPC)
        lFonteDestinacao = fonteDestinacaoServico.ObterPorID(lFonteRecurso.CodigoFonteRecursoTC, glfDataBasePPA)
        If lFonteDestinacao IsNot Nothing Then
            ' Codigo needs at least four characters. A four-digit prefix without commas can only
            ' match one whole list entry, so "1024..." matches and "0102..." does not.
            Return cd1019_1024.IndexOf(lFonteDestinacao.Codigo.Substring(0, 4)) >= 0
        End If
        Return False
    End Function

    ''' <summary>
    ''' Verifica se o empenho do movimento NE é COVID
    ''' </summary>
    Public Function HabilitarCampo(parEmpenho As EmpenhoViewModel) As Boolean Implements IParametrosCOVIDServico.HabilitarCampo
        Dim lFonteDestinacao As FonteDestinacaoViewModel
        Dim lFonteRecurso As FonteRecursoViewModel

        ' The source must exist in CPC, for the same reason as in EhFonteDestinacaoCOVID.
        lFonteRecurso = fonteRecursoServico.Obter(parEmpenho.cdFonteRecurso, glfDataBaseCPC)
        lFonteDestinacao = fonteDestinacaoServico.ObterPorID(lFonteRecurso.CodigoFonteRecursoTC, glfDataBasePPA)
        If lFonteDestinacao IsNot Nothing Then
            Return lFonteDestinacao.Codigo.Substring(0, 4) = "1024"
        End If

        Return False
    End Function

    ''' <summary>
    ''' Verifica se a natureza referente a arrecadação está associada ao grupo COVID19
    ''' </summary>
    ''' <param name="paridNatureza"></param>
    Public Function HabilitarCampoDigitacaoArrecadacaoReceita(paridNatureza As Integer) As Boolean Implements IParametrosCOVIDServico.HabilitarCampoDigitacaoArrecadacaoReceita
        ' There is no year check here. Membership in the COVID19 group alone decides.
        Return grupoNaturezaReceitaServico.NaturezaPertenceGrupo(paridNatureza, enuCodigoGruposAssuntoPlano.COVID19, glfDataBaseMovto)
    End Function

    ''' <summary>
    ''' Verifica se a arrecadação/receita deve ter a consulta COVID
    ''' </summary>
    Public Function HabilitarCampoConsultaArrecadacaoReceita() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaArrecadacaoReceita
        Return glfExercicio >= 2020
    End Function

    ''' <summary>
    ''' Verifica se a arrecadação/receita deve ser COVID
    ''' </summary>
    Public Function CalcularValorArrecadacaoReceita(parMovimento As MovimentoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorArrecadacaoReceita
        ' Always "N": revenue collections are never flagged in PR.
        Return "N"
    End Function

#End Region
End Class
