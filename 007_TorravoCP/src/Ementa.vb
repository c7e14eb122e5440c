' Ementa picks, once in its constructor, an IEmentaServico implementation according to
' glbUFPrefeitura, and every property and InsereEmentas just forwards to it. Each implementation
' returns fixed lists of ementa codes per category, mostly as comma-separated numbers in
' parentheses, so the shape stays the same while the numbers vary by state. EmentaServico serves
' any state value not matched. Only EmentaServicoMG builds part of its lists from EmentaEnum and
' writes rows in InsereEmentas; every other InsereEmentas here returns True without touching the
' database.
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary

Public Class Ementa

    ''' <summary>
    ''' Set once, through New and Construtor, and never reassigned, so a later change to
    ''' glbUFPrefeitura affects only Ementa objects created afterwards.
    ''' </summary>
    Private objServico As IEmentaServico

    Private Sub Construtor()
        ' Any value other than the nine codes listed falls to Case Else.
        Select Case modConstantesGerais.glbUFPrefeitura
            Case "MG"
                objServico = New EmentaServicoMG
            Case "RO"
                objServico = New EmentaServicoRO
            Case "ES"
                objServico = New EmentaServicoES
            Case "SC"
                objServico = New EmentaServicoSC
            Case "PR"
                objServico = New EmentaServicoPR
            Case "PE"
                objServico = New EmentaServicoPE
            Case "SP"
                objServico = New EmentaServicoSP
            Case "RJ"
                objServico = New EmentaServicoRJ
            Case "RS"
                objServico = New EmentaServicoRS
            Case Else
                ' Fallback lists shared by every state value not matched above.
                objServico = New EmentaServico
        End Select
    End Sub

    ''' <summary>
    ''' Each property returns the chosen service's text unchanged, so whether a list has parentheses
    ''' depends on the state.
    ''' </summary>
    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro As String
        Get
            Return Me.objServico.ObterListaEmentasSuperavitFinanceiro
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao As String
        Get
            Return Me.objServico.ObterListaEmentasExcessoArrecadacao
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao As String
        Get
            Return Me.objServico.ObterListaEmentasAnulacaoDotacao
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito As String
        Get
            Return Me.objServico.ObterListaEmentasOperacaoCredito
        End Get
    End Property

    'Será utilizado para a inserção campos com valores positivos
    Public ReadOnly Property ObterListaEmentasOutros As String
        Get
            Return Me.objServico.ObterListaEmentasOutros
        End Get
    End Property

    'Será utilizado para a inserção campos com valores negativos
    Public ReadOnly Property ObterListaEmentasOutrosReducao As String
        Get
            Return Me.objServico.ObterListaEmentasOutrosReducao
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos As String
        Get
            Return Me.objServico.ObterListaEmentasSemOrigemRecursos
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito As String
        Get
            Return Me.objServico.ObterListaEmentasInvalidasLimiteCredito
        End Get
    End Property

    ''' <summary>
    ''' Returns the service's result; EmentaServicoMG writes rows, and the other services defined
    ''' here return True at once.
    ''' </summary>
    Public Function InsereEmentas() As Boolean
        Return Me.objServico.InsereEmentas
    End Function

    Private Sub Class_Initialize_VB6()
        Call Construtor
    End Sub

    ''' <summary>
    ''' New runs Class_Initialize_VB6, which calls Construtor, so objServico is set before any
    ''' member can be used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

End Class

''' <summary>
''' Default lists. Each category is a fixed literal; OutrosReducao holds the single value -1, and
''' InvalidasLimiteCredito is an empty string rather than a parenthesised list.
''' </summary>
Friend Class EmentaServico
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro() As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            Return "(13,52,62)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao() As String Implements IEmentaServico.ObterListaEmentasExcessoArrecadacao
        Get
            Return "(15,54,64)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao() As String Implements IEmentaServico.ObterListaEmentasAnulacaoDotacao
        Get
            Return "(16,55,65)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito() As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            Return "(12,51,61)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros() As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            ' Codes 11, 14, 18, 53, 63 and 99 all count as Outros here; other services move some
            ' of them, for example RO puts 11 under OperacaoCredito.
            Return "(11,14,18,53,63,99)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao() As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            Return "(-1)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos() As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            Return "(67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito() As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' With no rows to register, it reports success without any database work.
    ''' </summary>
    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas
        Return True
    End Function

End Class

''' <summary>
''' ES uses its own low-numbered codes: one for SuperavitFinanceiro, two each for
''' ExcessoArrecadacao, AnulacaoDotacao and OperacaoCredito, and (-1) for both Outros lists; its
''' SemOrigemRecursos list matches the default.
''' </summary>
Friend Class EmentaServicoES
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro() As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            Return "(3)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao() As String Implements IEmentaServico.ObterListaEmentasExcessoArrecadacao
        Get
            Return "(2,8)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao() As String Implements IEmentaServico.ObterListaEmentasAnulacaoDotacao
        Get
            Return "(1,5)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito() As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            Return "(4,6)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros() As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            ' Outros holds only -1, the same one-element list the default uses for OutrosReducao.
            Return "(-1)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao() As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            Return "(-1)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos() As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            Return "(67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito() As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            Return ""
        End Get
    End Property

    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas
        Return True
    End Function

End Class

''' <summary>
''' MG keeps the default lists for the four main categories but adds three EmentaEnum codes to
''' Outros, lists 66 as well as 67 under SemOrigemRecursos, and is the only service here whose
''' InsereEmentas writes rows.
''' </summary>
Friend Class EmentaServicoMG
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro() As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            Return "(13,52,62)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao() As String Implements IEmentaServico.ObterListaEmentasExcessoArrecadacao
        Get
            Return "(15,54,64)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao() As String Implements IEmentaServico.ObterListaEmentasAnulacaoDotacao
        Get
            Return "(16,55,65)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito() As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            Return "(12,51,61)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros() As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            ' GetHashCode turns each EmentaEnum member into the number placed in the list; the
            ' three codes sit between 18 and 53 and also form OutrosReducao, so they belong to
            ' both lists.
            Return "(11,14,18," & EmentaEnum.Remanejamento.GetHashCode & "," & EmentaEnum.Transferencia.GetHashCode & "," & EmentaEnum.Transposicao.GetHashCode & ",53,63,99)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao() As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            ' Built from the same three members, in the same order, as in Outros.
            Return "(" & EmentaEnum.Remanejamento.GetHashCode & "," & EmentaEnum.Transferencia.GetHashCode & "," & EmentaEnum.Transposicao.GetHashCode & ")"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos() As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            ' Adds 66 to the 67 that every other service here lists.
            Return "(66,67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito() As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            ' Unlike the other lists this one has no parentheses and joins the enum members
            ' directly instead of through GetHashCode.
            Return EmentaEnum.Remanejamento & "," & EmentaEnum.Transferencia & "," & EmentaEnum.Transposicao
        End Get
    End Property

    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas

        ' Writes ementa rows to EMENTA_FUNDAMENTO_LEGAL in batches chosen by glbExercicio; each
        ' batch is sent by its own Executar call.
        Dim objClsContainerDB As New clsContainerDB
        With objClsContainerDB
            ' Names the target table, the FinanceiraIdentificK database from enuBancoFinanceira,
            ' and TipoParametro.sqlTexto.
            .Inicializar("EMENTA_FUNDAMENTO_LEGAL", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FinanceiraIdentificK, TipoParametro.sqlTexto)
            ' Rows are identified by start of validity plus ementa code.
            .CamposChave = "DT_INICIO_VIGENCIA, CD_EMENTA"
            ' enuUpdateInsert is the service every Executar below runs.
            .Servico = enumContainerDBServico.enuUpdateInsert
            ' Empties the rows held in Data so only rows added below are sent.
            .Data.DeleteAll()
            ' An exercise at or past both thresholds runs this block and the next, two Executar
            ' calls in all; one below the first threshold runs neither and returns True.
            If glbExercicio >= 2017 Then 'Exercicio de 2017 em diante
                .Data.Insert()
                .Item("CD_EMENTA").AsInteger = EmentaEnum.Remanejamento.GetHashCode
                .Item("DT_INICIO_VIGENCIA").AsDate = #1/1/2017#
                .Item("DESCRICAO").AsString = "Remanejamento"

                .Data.Insert()
                .Item("CD_EMENTA").AsInteger = EmentaEnum.Transposicao.GetHashCode
                .Item("DT_INICIO_VIGENCIA").AsDate = #1/1/2017#
                .Item("DESCRICAO").AsString = "Transposição"

                .Data.Insert()
                .Item("CD_EMENTA").AsInteger = EmentaEnum.Transferencia.GetHashCode
                .Item("DT_INICIO_VIGENCIA").AsDate = #1/1/2017#
                .Item("DESCRICAO").AsString = "Transferência"
                ' A failed Executar returns False at once, so the later batch is not tried.
                If Not .Executar Then Return False
            End If
            If glbExercicio >= 2018 Then
                ' Clearing Data again keeps the three earlier rows from being sent a second time
                ' with this one.
                .Data.DeleteAll()
                .Data.Insert()
                ' CreditoExtraordinarioSemOrigemRecursos gets its own batch, with its own start of
                ' validity.
                .Item("CD_EMENTA").AsInteger = EmentaEnum.CreditoExtraordinarioSemOrigemRecursos.GetHashCode
                .Item("DT_INICIO_VIGENCIA").AsDate = #1/1/2018#
                .Item("DESCRICAO").AsString = "Abre Crédito Extraordinário - Sem Origem de Recursos"
                If Not .Executar Then Return False
            End If
        End With
        objClsContainerDB = Nothing
        ' Reached only when every batch that ran succeeded, or when none ran.
        Return True
    End Function

End Class


''' <summary>
''' PE matches the default lists except that AnulacaoDotacao also includes 21.
''' </summary>
Friend Class EmentaServicoPE
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro() As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            Return "(13,52,62)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao() As String Implements IEmentaServico.ObterListaEmentasExcessoArrecadacao
        Get
            Return "(15,54,64)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao() As String Implements IEmentaServico.ObterListaEmentasAnulacaoDotacao
        Get
            Return "(16,21,55,65)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito() As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            Return "(12,51,61)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros() As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            Return "(11,14,18,53,63,99)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao() As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            Return "(-1)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos() As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            Return "(67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito() As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            Return ""
        End Get
    End Property

    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas
        Return True
    End Function

End Class

''' <summary>
''' PR has its own codes: six each for SuperavitFinanceiro and ExcessoArrecadacao, three each for
''' AnulacaoDotacao and OperacaoCredito.
''' </summary>
Friend Class EmentaServicoPR
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro() As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            Return "(1,2,7,8,13,14)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao() As String Implements IEmentaServico.ObterListaEmentasExcessoArrecadacao
        Get
            Return "(3,4,9,10,15,16)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao() As String Implements IEmentaServico.ObterListaEmentasAnulacaoDotacao
        Get
            Return "(5,11,17)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito() As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            Return "(6,12,18)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros() As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            ' Outros is limited to 19 and 99.
            Return "(19,99)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao() As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            Return "(-1)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos() As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            Return "(67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito() As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            Return ""
        End Get
    End Property

    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas
        Return True
    End Function

End Class

''' <summary>
''' RJ's literals equal the default's, but they are separate copies, so changing EmentaServico does
''' not change RJ.
''' </summary>
Friend Class EmentaServicoRJ
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro() As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            Return "(13,52,62)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao() As String Implements IEmentaServico.ObterListaEmentasExcessoArrecadacao
        Get
            Return "(15,54,64)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao() As String Implements IEmentaServico.ObterListaEmentasAnulacaoDotacao
        Get
            Return "(16,55,65)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito() As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            Return "(12,51,61)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros() As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            Return "(11,14,18,53,63,99)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao() As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            Return "(-1)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos() As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            Return "(67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito() As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            Return ""
        End Get
    End Property

    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas
        Return True
    End Function

End Class

''' <summary>
''' RO differs from the default in two lists: 11 counts under OperacaoCredito, and Outros drops both
''' 11 and 18.
''' </summary>
Friend Class EmentaServicoRO
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro() As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            Return "(13,52,62)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao() As String Implements IEmentaServico.ObterListaEmentasExcessoArrecadacao
        Get
            Return "(15,54,64)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao() As String Implements IEmentaServico.ObterListaEmentasAnulacaoDotacao
        Get
            Return "(16,55,65)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito() As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            ' 11 joins the default's 12, 51 and 61 here.
            Return "(11,12,51,61)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros() As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            Return "(14,53,63,99)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao() As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            Return "(-1)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos() As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            Return "(67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito() As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            Return ""
        End Get
    End Property

    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas
        Return True
    End Function

End Class

''' <summary>
''' SC uses four codes per main category and a twelve-code Outros list; 53, which the default counts
''' as Outros, is an AnulacaoDotacao code here.
''' </summary>
Friend Class EmentaServicoSC
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro() As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            Return "(13,52,56,83)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao() As String Implements IEmentaServico.ObterListaEmentasExcessoArrecadacao
        Get
            Return "(15,54,58,85)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao() As String Implements IEmentaServico.ObterListaEmentasAnulacaoDotacao
        Get
            Return "(16,53,59,86)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito() As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            Return "(12,51,55,82)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros() As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            ' Twelve codes count as Outros for SC, against six in the default.
            Return "(3,14,17,49,50,57,60,75,76,84,87,99)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao() As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            Return "(-1)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos() As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            Return "(67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito() As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            Return ""
        End Get
    End Property

    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas
        Return True
    End Function

End Class
