' Declares the client-side service contract for the remote LancamentoContabilPlanoUnico service,
' with two operations, enviar and listar. Each operation takes a wrapped request message and
' returns a wrapped response whose result is named return. Both operations use XmlSerializer
' formatting and declare Exception as a possible fault.
Option Compare Binary
Option Explicit On
Option Strict On

Imports System
Imports System.CodeDom.Compiler
Imports System.ServiceModel
Imports System.Xml.Serialization
Namespace LancamentoContabilPlanoUnicoWS

    ''' <summary>
    ''' ConfigurationName must match the contract name in the client endpoint configuration, and
    ''' Namespace sets the XML namespace of the messages.
    ''' </summary>
    <GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
    <ServiceContractAttribute([Namespace]:="http://lanccontpu.ws.tce.sc.gov.br/", ConfigurationName:="LancamentoContabilPlanoUnicoWS.LancamentoContabilPlanoUnico")>
    Public Interface LancamentoContabilPlanoUnico

        ''' <summary>
        ''' The known-type list names the body types of both operations, so the serializer
        ''' recognizes either one's messages.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"),
         FaultContractAttribute(GetType(Exception), Action:="", Name:="Exception"),
         XmlSerializerFormatAttribute(SupportFaults:=True),
         ServiceKnownTypeAttribute(GetType(listarResponse)),
         ServiceKnownTypeAttribute(GetType(enviarResponse)), ServiceKnownTypeAttribute(GetType(listar)), ServiceKnownTypeAttribute(GetType(enviar)),
         ServiceKnownTypeAttribute(GetType(codigoMensagem))>
        Function enviar(ByVal request As enviar1) As <MessageParameterAttribute(Name:="return")> enviarResponse1

        ''' <summary>
        ''' Uses the same attributes as enviar; keep the two lists in step when changing either.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"),
         FaultContractAttribute(GetType(Exception), Action:="", Name:="Exception"),
         XmlSerializerFormatAttribute(SupportFaults:=True),
         ServiceKnownTypeAttribute(GetType(listarResponse)),
         ServiceKnownTypeAttribute(GetType(enviarResponse)), ServiceKnownTypeAttribute(GetType(listar)), ServiceKnownTypeAttribute(GetType(enviar)),
         ServiceKnownTypeAttribute(GetType(codigoMensagem))>
        Function listar(ByVal request As listar1) As <MessageParameterAttribute(Name:="return")> listarResponse1
    End Interface

End Namespace
