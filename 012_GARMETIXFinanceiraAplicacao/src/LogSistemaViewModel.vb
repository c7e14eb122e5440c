Imports GARMETIX.Financeira.Dominio
Imports FluentValidation
Imports FluentValidation.Results

Public Class LogSistemaViewModel
    'Sequencial do sistema que gera o log
    Public Property idSistemaEntrada As Short
    'Código da unidade gestora
    Public Property cdUnidadeGestora As Short
    'Código da funcionalidade que requisitou o log
    Public Property cdFuncionalidade As enuFormulario
    'Codigo do usuario 
    Public Property cdUsuario As Short
    'Data Movimento
    Public Property dtMovimento As DateTime
    'Data Atual
    Public Property dtAtual As DateTime

    'Descrição da função que incluiu o Log
    Public Property dsFuncao As String = ""
    'Tarefa realizada
    Public Property dsTarefa As String = ""

    ''' <summary>
    ''' Overload without cdFuncionalidade, which stays at the enum's zero value.
    ''' </summary>
    Sub New(idSistemaEntrada As Short, cdUnidadeGestora As Short, cdUsuario As Short, dtMovimento As DateTime, dsFuncao As String, dsTarefa As String)
        Me.idSistemaEntrada = idSistemaEntrada
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.cdUsuario = cdUsuario
        Me.dtMovimento = dtMovimento
        Me.dtAtual = Me.dtAtual
        Me.dsFuncao = dsFuncao
        Me.dsTarefa = dsTarefa
        ' dtAtual takes the local clock when the entry is constructed, so it records creation time
        ' and is independent of dtMovimento.
        Me.dtAtual = Now
    End Sub
    Sub New(idSistemaEntrada As Short, cdUnidadeGestora As Short, cdUsuario As Short, cdFuncionalidade As enuFormulario, dtMovimento As DateTime, dsFuncao As String, dsTarefa As String)
        Me.idSistemaEntrada = idSistemaEntrada
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.cdUsuario = cdUsuario
        Me.cdFuncionalidade = cdFuncionalidade
        Me.dtMovimento = dtMovimento
        Me.dtAtual = Me.dtAtual
        Me.dsFuncao = dsFuncao
        Me.dsTarefa = dsTarefa
        ' Same as the other constructor: creation time from the local clock.
        Me.dtAtual = Now
    End Sub
    ''' <summary>
    ''' Neither constructor sets these; they stay Nothing or default until assigned.
    ''' </summary>
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As cascademode
End Class
