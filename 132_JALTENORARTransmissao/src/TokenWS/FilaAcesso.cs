using System.Xml.Serialization;
using System;
using System.ServiceModel;
using System.Threading.Tasks;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;

namespace JALTENOR.AR.Transmissao.TokenWS {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://token.ws.tce.sc.gov.br/", ConfigurationName="TokenWS.FilaAcesso")]
    public interface FilaAcesso {

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferencia))]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [EnvelopeNamespace(EnvelopeNamespaces = new string[] {
            "tok:http://token.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        obterTokenResponse1 obterToken(obterToken1 request);
        
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<obterTokenResponse1> obterTokenAsync(obterToken1 request);
        
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferencia))]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        obterSituacaoTokenResponse1 obterSituacaoToken(obterSituacaoToken1 request);
        
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<obterSituacaoTokenResponse1> obterSituacaoTokenAsync(obterSituacaoToken1 request);
        
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferencia))]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [EnvelopeNamespace(EnvelopeNamespaces = new string[] {
            "tok:http://token.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        iniciarTransferenciaResponse1 iniciarTransferencia(iniciarTransferencia1 request);
        
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<iniciarTransferenciaResponse1> iniciarTransferenciaAsync(iniciarTransferencia1 request);
        
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferencia))]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [EnvelopeNamespace(EnvelopeNamespaces = new string[] {
            "tok:http://token.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        cancelarTransferenciaResponse1 cancelarTransferencia(cancelarTransferencia1 request);
        
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<cancelarTransferenciaResponse1> cancelarTransferenciaAsync(cancelarTransferencia1 request);
        
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterSituacaoToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterTokenResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(obterToken))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(finalizarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(cancelarTransferencia))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferenciaResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(iniciarTransferencia))]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [EnvelopeNamespace(EnvelopeNamespaces = new string[] {
            "tok:http://token.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        finalizarTransferenciaResponse1 finalizarTransferencia(finalizarTransferencia1 request);
        
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<finalizarTransferenciaResponse1> finalizarTransferenciaAsync(finalizarTransferencia1 request);
    }
}
