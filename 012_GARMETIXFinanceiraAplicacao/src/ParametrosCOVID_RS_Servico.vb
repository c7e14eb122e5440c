Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' COVID rules for RS. From 2020, empenhos are flagged by the expense's transfer type and revenue
''' movements by their source complement, both checked against the same list.
''' </summary>
Public Class ParametrosCOVID_RS_Servico : Implements IParametrosCOVIDServico

#Region "Protected methods"
    ''' <summary>
    ''' Both services are Shared, so each new instance replaces them for all instances. Dispose
    ''' closes the most recently created pair.
    ''' </summary>
    Private Shared despesaServico As IDespesaServico
    Private Shared complementoFonteServico As IComplementoFonteServico

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        despesaServico.Dispose()
        complementoFonteServico.Dispose()

    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(parExercicio As Integer,
                   parDataBaseMovto As DAODatabase,
                   parDataBasePPA As DAODatabase,
                   parDataProviderMock As Boolean)
        despesaServico = New DespesaServico(parDataProviderMock)
        complementoFonteServico = New ComplementoFonteServico(parDataProviderMock)
        ' - cálculo de COVID = Tipo de Transferência de Outras Inst. Públicas: quando incluir DRU deve sempre incluir Outras Inst. Públicas
        ' 3140 - Transf. União/ FNS SUS COVID - Corresponde ao Tpo de Transferência de Outras Inst. Públicas
        ' 3150 - Transf. União/ FNS SUS COVID 19 - Corresponde ao Tpo de Transferência de Outras Inst. Públicas
        ' 3160 - Transf. União provenientes de royalties relativos ao setor de petróleo, Gás Natural e Mineração Exploração -
        ' Corresponde ao Tpo de Transferência de Outras Inst. Públicas
        ' No calculo de COVID nos movimentos de NE complemento 3140 - Transf. União/ FNS SUS COVID , 3150 - Transf. União/ FNS SUS COVID 19 e 
        'complemento da Despesa (tbDespesa.TpTrea) 3160 - Transf. União provenientes...
        glfListaComplementosCovid = "3140,3150,3160"
        glfExercicio = parExercicio
        glfDataBaseMovto = parDataBaseMovto
        glfDataBasePPA = parDataBasePPA
    End Sub

#End Region

#Region "Private properties"
    Private glfListaComplementosCovid As String
    Private glfExercicio As Integer

    Private glfDataBaseMovto As VBLibrary.DAODatabase
    Private glfDataBasePPA As VBLibrary.DAODatabase
#End Region

#Region "Métodos"

    ''' <summary>
    ''' Verifica se a empenho está associada ao grupo COVID19
    ''' </summary>
    Public Function CampoVisivelDigitacaoEmpenho(parEmissaoEmpenhoRestos As Boolean) As Boolean Implements IParametrosCOVIDServico.CampoVisivelDigitacaoEmpenho
        ' Unlike the other states, the field shows only when issuing a restos empenho, and only
        ' from 2020.
        Return parEmissaoEmpenhoRestos AndAlso Not glfExercicio < 2020
    End Function

    ''' <summary>
    ''' Verifica se o empenho deve ter a consulta COVID
    ''' </summary>
    Public Function HabilitarCampoConsultaEmpenho() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaEmpenho
        Return glfExercicio >= 2020
    End Function

    ''' <summary>
    ''' Verifica se o empenho deve ser COVID
    ''' </summary>
    Public Function CalcularValorEmpenho(parEmpenho As EmpenhoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorEmpenho
        ' - cálculo de COVID = Tipo de Transferência de Outras Inst. Públicas: quando incluir DRU deve sempre incluir Outras Inst. Públicas
        Dim lDespesa As DespesaViewModel

        If glfExercicio >= 2020 Then
            ' Only cdDespesa is used here. A secondary expense is not considered.
            lDespesa = despesaServico.ObterPorCodigo(parEmpenho.cdUnidadeGestora, parEmpenho.cdDespesa,
                                                                         glfDataBaseMovto)
            If lDespesa IsNot Nothing Then
                ' No calculo de COVID nos movimentos de NE complemento 3140 - Transf. União/ FNS SUS COVID , 3150 - Transf. União/ FNS SUS COVID 19 e complemento da Despesa(tbDespesa.TpTrea) 3160 - Transf. União provenientes...
                If glfListaComplementosCovid.IndexOf(lDespesa.TipoTransferencia.ToString("0000")) >= 0 Then
                    Return "S"
                End If
            End If
        End If
        Return "N"
    End Function

    ''' <summary>
    ''' Verifica se a natureza referente a arrecadação está associada ao grupo COVID19
    ''' </summary>
    ''' <param name="paridNatureza"></param>
    Public Function HabilitarCampoDigitacaoArrecadacaoReceita(paridNatureza As Integer) As Boolean Implements IParametrosCOVIDServico.HabilitarCampoDigitacaoArrecadacaoReceita
        ' Revenue entry is never enabled in RS.
        Return False
    End Function

    ''' <summary>
    ''' Verifica se a arrecadação/receita deve ter a consulta COVID
    ''' </summary>
    Public Function HabilitarCampoConsultaArrecadacaoReceita() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaArrecadacaoReceita
        Return glfExercicio >= 2020
    End Function

    ''' <summary>
    ''' Avalia se o movimento de arrecadação é COVID
    ''' 3140 - Transf. União/ FNS SUS COVID
    ''' Transf. União / FNS SUS COVID 19
    ''' 3160 - Transf. União provenientes de royalties relativos ao setor de petróleo, Gás Natural e Mineração — Exploração
    ''' </summary>
    Public Function CalcularValorArrecadacaoReceita(parMovimento As MovimentoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorArrecadacaoReceita
        Dim lComplementoFonte As ComplementoFonteViewModel
        'cálculo de COVID = Tipo de Transferência de Outras Inst. Públicas: quando incluir DRU deve sempre incluir Outras Inst. Públicas
        If glfExercicio >= 2020 Then
            ' An ID of zero or less means there is no complement, so there is no lookup and the
            ' result is "N".
            If parMovimento.ID_COMPLEMENTO_FONTE > 0 Then
                ' Complements are read from the PPA database, not Movto.
                lComplementoFonte = complementoFonteServico.Obter(parMovimento.ID_COMPLEMENTO_FONTE, glfDataBasePPA)
                If lComplementoFonte IsNot Nothing Then
                    If glfListaComplementosCovid.IndexOf(lComplementoFonte.cdComplemento.ToString("0000")) >= 0 Then
                        Return "S"
                    End If
                End If
            End If
        End If
        Return "N"

    End Function

    ''' <summary>
    ''' Verifica se o empenho de movimento de restos SD é COVID
    ''' </summary>
    Public Function HabilitarCampo(parEmpenho As EmpenhoViewModel) As Boolean Implements IParametrosCOVIDServico.HabilitarCampo
        ' Always False in RS.
        Return False
    End Function

#End Region
End Class
