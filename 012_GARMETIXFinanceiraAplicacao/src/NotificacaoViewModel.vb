' Defines two immutable notification records. The first holds the details of one accounting
' movement, built through three constructors that fill different subsets of fields. The second
' holds a titled message with a type and a user. Its first constructor takes the host name and the
' current date from utility calls, while its second accepts every value, id included, as given.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class NotificacaoContabilizacaoViewModel

    ''' <summary>
    ''' ReadOnly auto-properties can be assigned only in a constructor, so each overload decides
    ''' which fields stay at their defaults.
    ''' </summary>
    Public ReadOnly Property cdUnidadeGestora As Short
    Public ReadOnly Property nrSequencia As Long
    Public ReadOnly Property dtMovimento As Date
    Public ReadOnly Property idFatoContabil As Short
    Public ReadOnly Property dtAnoEmissao As Integer
    Public ReadOnly Property nrEmpenho As String
    Public ReadOnly Property vlMovimento As Decimal
    ''' <summary>
    ''' These initializers run before any constructor body. The first overload never sets the error
    ''' message and the third never sets the login, so each stays "" there, but passing Nothing
    ''' explicitly replaces the "".
    ''' </summary>
    Public ReadOnly Property dsMensagemErroContabilizacao As String = ""
    Public ReadOnly Property dsLoginUsuario As String = ""
    Public ReadOnly Property cdUsuario As Short

    ''' <summary>
    ''' In this overload only the unit, sequence and login are set, so dtMovimento stays at
    ''' Date.MinValue, the numbers stay at 0 and nrEmpenho stays Nothing.
    ''' </summary>
    Public Sub New(ByVal cdUnidadeGestora As Short, ByVal nrSequencia As Long, ByVal dsLoginUsuario As String)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.nrSequencia = nrSequencia
        Me.dsLoginUsuario = dsLoginUsuario
    End Sub


    Public Sub New(ByVal cdUnidadeGestora As Short, ByVal nrSequencia As Long, ByVal dtMovimento As Date,
                   ByVal idFatoContabil As Short, ByVal dtAnoEmissao As Integer, ByVal nrEmpenho As String,
                   ByVal vlMovimento As Decimal, ByVal dsMensagemErroContabilizacao As String, ByVal cdUsuario As Short, ByVal dsLoginUsuario As String)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.nrSequencia = nrSequencia
        Me.dtMovimento = dtMovimento
        Me.idFatoContabil = idFatoContabil
        Me.dtAnoEmissao = dtAnoEmissao
        Me.nrEmpenho = nrEmpenho
        Me.vlMovimento = vlMovimento
        Me.dsMensagemErroContabilizacao = dsMensagemErroContabilizacao
        Me.cdUsuario = cdUsuario
        Me.dsLoginUsuario = dsLoginUsuario
    End Sub

    ''' <summary>
    ''' This matches the previous overload except for the login, which keeps its "" initializer.
    ''' </summary>
    Public Sub New(ByVal cdUnidadeGestora As Short, ByVal nrSequencia As Long, ByVal dtMovimento As Date,
                   ByVal idFatoContabil As Short, ByVal dtAnoEmissao As Integer, ByVal nrEmpenho As String,
                   ByVal vlMovimento As Decimal, ByVal dsMensagemErroContabilizacao As String, ByVal cdUsuario As Short)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.nrSequencia = nrSequencia
        Me.dtMovimento = dtMovimento
        Me.idFatoContabil = idFatoContabil
        Me.dtAnoEmissao = dtAnoEmissao
        Me.nrEmpenho = nrEmpenho
        Me.vlMovimento = vlMovimento
        Me.dsMensagemErroContabilizacao = dsMensagemErroContabilizacao
        Me.cdUsuario = cdUsuario
    End Sub

End Class

''' <summary>
''' Of the data properties, only id has a setter, so it can be filled after construction.
''' </summary>
Public Class NotificacaoViewModel

    Public Property id As Long
    Public ReadOnly Property dsHostName As String
    Public ReadOnly Property inTipo As EToolTipType
    Public ReadOnly Property dsTitulo As String
    Public ReadOnly Property dsTexto As String
    Public ReadOnly Property cdFinalizaId As Long
    Public ReadOnly Property dtCadastroData As Date
    Public ReadOnly Property ds_Usuario As String

    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode

    ''' <summary>
    ''' Here the host comes from PropriedadesComputador.Nome and the date from
    ''' FuncoesCalendario.fugObterDataCorrente, both at construction time, while id stays 0.
    ''' </summary>
    Public Sub New(ByVal inTipo As EToolTipType, ByVal dsTitulo As String, ByVal dsTexto As String, ByVal cdFinalizaId As Long, ByVal ds_Usuario As String)
        Me.dsHostName = PropriedadesComputador.Nome
        Me.inTipo = inTipo
        Me.dsTitulo = dsTitulo
        Me.dsTexto = dsTexto
        Me.cdFinalizaId = cdFinalizaId
        Me.dtCadastroData = FuncoesCalendario.fugObterDataCorrente
        Me.ds_Usuario = ds_Usuario
    End Sub

    ''' <summary>
    ''' This overload takes the host, date and id as passed instead of reading them from the running
    ''' machine.
    ''' </summary>
    Public Sub New(ByVal id As Long, ByVal dsHostName As String, ByVal inTipo As EToolTipType, ByVal dsTitulo As String, ByVal dsTexto As String, ByVal cdFinalizaId As Long, ByVal dtCadastroData As Date, ByVal ds_Usuario As String)
        Me.id = id
        Me.dsHostName = dsHostName
        Me.inTipo = inTipo
        Me.dsTitulo = dsTitulo
        Me.dsTexto = dsTexto
        Me.cdFinalizaId = cdFinalizaId
        Me.dtCadastroData = dtCadastroData
        Me.ds_Usuario = ds_Usuario
    End Sub

End Class
