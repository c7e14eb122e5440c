''' <summary>The integration interfaces under the name the GP services use (CetilInfra): the same
''' commands as JalbeniaInfra's, and a service that starts, makes them and stops.</summary>
Namespace CetilInfra

    ''' <summary>A module's service: it starts on a module's settings (Inicializa, inside the caller's
    ''' transaction when one is passed), makes the command objects that serve each request and stops.</summary>
    Public Interface IServico
        Function CriaComando(ByVal parComando As String) As IComando
        Sub Finaliza()
        Sub Inicializa(ByVal parCaminho As String, ByRef parTransacao As Object)
    End Interface

    ''' <summary>A command of a service, in the older text-message form (JalbeniaInfra's).</summary>
    Public Interface IComando
        Inherits JalbeniaInfra.IComando
    End Interface

    ''' <summary>A command that takes a request container and fills a reply container (JalbeniaInfra's).</summary>
    Public Interface IComando2
        Inherits JalbeniaInfra.IComando2
    End Interface

    ''' <summary>A database of a service's environment (JalbeniaInfra's).</summary>
    Public Interface IBancoDados
        Inherits JalbeniaInfra.IBancoDados
    End Interface

    ''' <summary>A collection of a service's objects (JalbeniaInfra's).</summary>
    Public Interface IColecao
        Inherits JalbeniaInfra.IColecao
    End Interface

    ''' <summary>JalbeniaInfra's collection under this name.</summary>
    Public Class Colecao
        Inherits JalbeniaInfra.Colecao
    End Class

End Namespace
