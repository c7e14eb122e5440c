''' <summary>The integration interfaces under the name the GP services use (CetilInfra): the same
''' commands as JalbeniaInfra's, and a service that makes them and stops.</summary>
Namespace CetilInfra

    ''' <summary>A module's service: it makes the command objects that serve each request and stops.</summary>
    Public Interface IServico
        Function CriaComando(ByVal parComando As String) As IComando
        Sub Finaliza()
    End Interface

    ''' <summary>A command of a service, in the older text-message form (JalbeniaInfra's).</summary>
    Public Interface IComando
        Inherits JalbeniaInfra.IComando
    End Interface

    ''' <summary>A command that takes a request container and fills a reply container (JalbeniaInfra's).</summary>
    Public Interface IComando2
        Inherits JalbeniaInfra.IComando2
    End Interface

End Namespace
